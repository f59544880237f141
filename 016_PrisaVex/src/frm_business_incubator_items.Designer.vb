<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_business_incubator_items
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.filterCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me._txtSearch = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._dtpFrom = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._dtpTo = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.itemsGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me._grid = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._searchTimer = New System.Windows.Forms.Timer(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.filterCard.BodyPanel.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.itemsGridCard.BodyPanel.SuspendLayout()
        CType(Me._grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.filterCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.itemsGridCard, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1120, 700)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Incubator item actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(626, 46)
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
        Me.actionBar.RightPanel.Controls.Add(Me.btnClose)
        Me.actionBar.RightPanel.Controls.Add(Me.btnRefresh)
        Me.actionBar.RightPanel.Controls.Add(Me.btnAttach)
        Me.actionBar.RightPanel.Controls.Add(Me.btnAdd)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(626, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(446, 46)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1096, 64)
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
        Me.titlePanel.Size = New System.Drawing.Size(626, 46)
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
        Me.lblSubtitle.Size = New System.Drawing.Size(626, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Review stock movement grouped by item code"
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
        Me.lblTitle.Size = New System.Drawing.Size(626, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Supplier Items"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close incubator item list"
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(346, 4)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 38)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.AccessibleName = "Refresh supplier item summary"
        Me.btnRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefresh.ForeColor = System.Drawing.Color.White
        Me.btnRefresh.Location = New System.Drawing.Point(238, 4)
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(100, 38)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnAttach
        '
        Me.btnAttach.AccessibleName = "Attach existing items to supplier group"
        Me.btnAttach.BackColor = System.Drawing.Color.FromArgb(CType(CType(5, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnAttach.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAttach.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnAttach.ForeColor = System.Drawing.Color.White
        Me.btnAttach.Location = New System.Drawing.Point(128, 4)
        Me.btnAttach.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(102, 38)
        Me.btnAttach.TabIndex = 2
        Me.btnAttach.Text = "Attach"
        Me.ToolTip1.SetToolTip(Me.btnAttach, "Attach existing item codes to this supplier POS group")
        Me.btnAttach.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleName = "Add new incubator item"
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Location = New System.Drawing.Point(8, 4)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 38)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Add Item"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'filterCard
        '
        Me.filterCard.AccessibleName = "Item search and movement date filters"
        Me.filterCard.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyBackColor = System.Drawing.Color.White
        '
        'filterCard.BodyPanel
        '
        Me.filterCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyPanel.Controls.Add(Me.filterLayout)
        Me.filterCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.filterCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.BodyPanel.Name = "contentPanel"
        Me.filterCard.BodyPanel.Size = New System.Drawing.Size(1082, 50)
        Me.filterCard.BodyPanel.TabIndex = 1
        Me.filterCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterCard.CardBackColor = System.Drawing.Color.White
        Me.filterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterCard.Location = New System.Drawing.Point(12, 86)
        Me.filterCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.filterCard.MinimumSize = New System.Drawing.Size(760, 90)
        Me.filterCard.Name = "filterCard"
        Me.filterCard.Size = New System.Drawing.Size(1096, 94)
        Me.filterCard.TabIndex = 1
        Me.filterCard.Title = "Search / Movement Period"
        Me.filterCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'filterLayout
        '
        Me.filterLayout.BackColor = System.Drawing.Color.White
        Me.filterLayout.ColumnCount = 12
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.filterLayout.Controls.Add(Me._txtSearch, 0, 0)
        Me.filterLayout.Controls.Add(Me._dtpFrom, 6, 0)
        Me.filterLayout.Controls.Add(Me._dtpTo, 9, 0)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 1
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(1082, 50)
        Me.filterLayout.TabIndex = 0
        '
        '_txtSearch
        '
        Me._txtSearch.AccessibleName = "Search this supplier items by item code, barcode, English name, or Arabic name"
        Me._txtSearch.BackColor = System.Drawing.Color.White
        Me._txtSearch.Caption = "Item search"
        Me.filterLayout.SetColumnSpan(Me._txtSearch, 6)
        Me._txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSearch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtSearch.Location = New System.Drawing.Point(0, 0)
        Me._txtSearch.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me._txtSearch.Multiline = False
        Me._txtSearch.Name = "_txtSearch"
        Me._txtSearch.ReadOnly = False
        Me._txtSearch.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtSearch.Size = New System.Drawing.Size(532, 50)
        Me._txtSearch.TabIndex = 0
        Me._txtSearch.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtSearch, "Live search by item code, barcode, English name, or Arabic name")
        Me._txtSearch.UseSystemPasswordChar = False
        '
        '_dtpFrom
        '
        Me._dtpFrom.AccessibleName = "Item summary from date"
        Me._dtpFrom.BackColor = System.Drawing.Color.White
        Me._dtpFrom.Caption = "From"
        Me._dtpFrom.Checked = True
        Me.filterLayout.SetColumnSpan(Me._dtpFrom, 3)
        Me._dtpFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpFrom.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpFrom.Location = New System.Drawing.Point(540, 0)
        Me._dtpFrom.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me._dtpFrom.Name = "_dtpFrom"
        Me._dtpFrom.ShowCheckBox = False
        Me._dtpFrom.Size = New System.Drawing.Size(262, 50)
        Me._dtpFrom.TabIndex = 1
        Me._dtpFrom.Value = New Date(2026, 8, 31, 17, 23, 57, 232)
        '
        '_dtpTo
        '
        Me._dtpTo.AccessibleName = "Item summary to date"
        Me._dtpTo.BackColor = System.Drawing.Color.White
        Me._dtpTo.Caption = "To"
        Me._dtpTo.Checked = True
        Me.filterLayout.SetColumnSpan(Me._dtpTo, 3)
        Me._dtpTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpTo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpTo.Location = New System.Drawing.Point(810, 0)
        Me._dtpTo.Margin = New System.Windows.Forms.Padding(0)
        Me._dtpTo.Name = "_dtpTo"
        Me._dtpTo.ShowCheckBox = False
        Me._dtpTo.Size = New System.Drawing.Size(272, 50)
        Me._dtpTo.TabIndex = 2
        Me._dtpTo.Value = New Date(2026, 8, 31, 17, 23, 57, 235)
        '
        'itemsGridCard
        '
        Me.itemsGridCard.AccessibleName = "Incubator item movement summary"
        Me.itemsGridCard.BackColor = System.Drawing.Color.White
        '
        'itemsGridCard.BodyPanel
        '
        Me.itemsGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.itemsGridCard.BodyPanel.Controls.Add(Me._grid)
        Me.itemsGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemsGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.itemsGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.itemsGridCard.BodyPanel.Name = "contentPanel"
        Me.itemsGridCard.BodyPanel.Size = New System.Drawing.Size(1092, 452)
        Me.itemsGridCard.BodyPanel.TabIndex = 1
        Me.itemsGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.itemsGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemsGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.itemsGridCard.Location = New System.Drawing.Point(12, 190)
        Me.itemsGridCard.Margin = New System.Windows.Forms.Padding(0)
        Me.itemsGridCard.MinimumSize = New System.Drawing.Size(760, 360)
        Me.itemsGridCard.Name = "itemsGridCard"
        Me.itemsGridCard.Size = New System.Drawing.Size(1096, 498)
        Me.itemsGridCard.SummaryText = "Items: 0"
        Me.itemsGridCard.TabIndex = 2
        Me.itemsGridCard.Title = "Item Summary"
        '
        '_grid
        '
        Me._grid.AllowUserToAddRows = False
        Me._grid.AllowUserToDeleteRows = False
        Me._grid.BackgroundColor = System.Drawing.Color.White
        Me._grid.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._grid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me._grid.ColumnHeadersHeight = 38
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me._grid.DefaultCellStyle = DataGridViewCellStyle2
        Me._grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me._grid.EnableHeadersVisualStyles = False
        Me._grid.Location = New System.Drawing.Point(0, 0)
        Me._grid.Margin = New System.Windows.Forms.Padding(0)
        Me._grid.MultiSelect = False
        Me._grid.Name = "_grid"
        Me._grid.ReadOnly = True
        Me._grid.RowHeadersVisible = False
        Me._grid.RowTemplate.Height = 42
        Me._grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._grid.Size = New System.Drawing.Size(1092, 452)
        Me._grid.TabIndex = 0
        '
        '_searchTimer
        '
        Me._searchTimer.Interval = 250
        '
        'frm_business_incubator_items
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1120, 700)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(1020, 640)
        Me.Name = "frm_business_incubator_items"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Incubator Supplier Items"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.filterCard.BodyPanel.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.itemsGridCard.BodyPanel.ResumeLayout(False)
        CType(Me._grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnAttach As Button
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents filterCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents _txtSearch As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _dtpFrom As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _dtpTo As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents itemsGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents _grid As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents _searchTimer As Timer
End Class
