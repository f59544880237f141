<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_business_incubator_damage_stock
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
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.batchCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me._gridBatches = New System.Windows.Forms.DataGridView()
        Me.rightLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.inputCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.inputGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.lblSelectedBatch = New System.Windows.Forms.Label()
        Me._numQty = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.lblEditState = New System.Windows.Forms.Label()
        Me.historyCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me._gridActions = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.mainLayout.SuspendLayout()
        Me.batchCard.BodyPanel.SuspendLayout()
        CType(Me._gridBatches, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.rightLayout.SuspendLayout()
        Me.inputCard.BodyPanel.SuspendLayout()
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.rootLayout.Controls.Add(Me.mainLayout, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1080, 680)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Damage stock actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(632, 46)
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
        Me.actionBar.RightPanel.Controls.Add(Me.btnDelete)
        Me.actionBar.RightPanel.Controls.Add(Me.btnSave)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(632, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(400, 46)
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
        Me.titlePanel.Size = New System.Drawing.Size(632, 46)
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
        Me.lblSubtitle.Size = New System.Drawing.Size(632, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Select batch and enter damage quantity"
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
        Me.lblTitle.Size = New System.Drawing.Size(632, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Damage / Expiry Stock"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close damage stock form"
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(308, 4)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(92, 38)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnNew
        '
        Me.btnNew.AccessibleName = "Clear damage stock action entry"
        Me.btnNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(5, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.Location = New System.Drawing.Point(208, 4)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(92, 38)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleName = "Delete selected damage stock action"
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.btnDelete.Enabled = False
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.Location = New System.Drawing.Point(108, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(92, 38)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save damage stock action"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(8, 4)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(92, 38)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 2
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.mainLayout.Controls.Add(Me.batchCard, 0, 0)
        Me.mainLayout.Controls.Add(Me.rightLayout, 1, 0)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(12, 86)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.RowCount = 1
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1056, 582)
        Me.mainLayout.TabIndex = 1
        '
        'batchCard
        '
        Me.batchCard.AccessibleName = "Current item batches"
        Me.batchCard.BackColor = System.Drawing.Color.White
        '
        'batchCard.BodyPanel
        '
        Me.batchCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.batchCard.BodyPanel.Controls.Add(Me._gridBatches)
        Me.batchCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.batchCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.batchCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.batchCard.BodyPanel.Name = "contentPanel"
        Me.batchCard.BodyPanel.Size = New System.Drawing.Size(566, 536)
        Me.batchCard.BodyPanel.TabIndex = 1
        Me.batchCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.batchCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.batchCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.batchCard.Location = New System.Drawing.Point(0, 0)
        Me.batchCard.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.batchCard.MinimumSize = New System.Drawing.Size(420, 360)
        Me.batchCard.Name = "batchCard"
        Me.batchCard.Size = New System.Drawing.Size(570, 582)
        Me.batchCard.SummaryText = "Default location batches"
        Me.batchCard.TabIndex = 0
        Me.batchCard.Title = "Batches"
        '
        '_gridBatches
        '
        Me._gridBatches.AllowUserToAddRows = False
        Me._gridBatches.AllowUserToDeleteRows = False
        Me._gridBatches.BackgroundColor = System.Drawing.Color.White
        Me._gridBatches.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._gridBatches.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me._gridBatches.ColumnHeadersHeight = 38
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me._gridBatches.DefaultCellStyle = DataGridViewCellStyle14
        Me._gridBatches.Dock = System.Windows.Forms.DockStyle.Fill
        Me._gridBatches.EnableHeadersVisualStyles = False
        Me._gridBatches.Location = New System.Drawing.Point(0, 0)
        Me._gridBatches.Margin = New System.Windows.Forms.Padding(0)
        Me._gridBatches.MultiSelect = False
        Me._gridBatches.Name = "_gridBatches"
        Me._gridBatches.ReadOnly = True
        Me._gridBatches.RowHeadersVisible = False
        Me._gridBatches.RowTemplate.Height = 44
        Me._gridBatches.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._gridBatches.Size = New System.Drawing.Size(566, 536)
        Me._gridBatches.TabIndex = 0
        '
        'rightLayout
        '
        Me.rightLayout.ColumnCount = 1
        Me.rightLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rightLayout.Controls.Add(Me.inputCard, 0, 0)
        Me.rightLayout.Controls.Add(Me.historyCard, 0, 1)
        Me.rightLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rightLayout.Location = New System.Drawing.Point(580, 0)
        Me.rightLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rightLayout.Name = "rightLayout"
        Me.rightLayout.RowCount = 2
        Me.rightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 196.0!))
        Me.rightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rightLayout.Size = New System.Drawing.Size(476, 582)
        Me.rightLayout.TabIndex = 1
        '
        'inputCard
        '
        Me.inputCard.AccessibleName = "Damage stock entry"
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
        Me.inputCard.BodyPanel.Size = New System.Drawing.Size(462, 142)
        Me.inputCard.BodyPanel.TabIndex = 1
        Me.inputCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.inputCard.CardBackColor = System.Drawing.Color.White
        Me.inputCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.inputCard.Location = New System.Drawing.Point(0, 0)
        Me.inputCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.inputCard.MinimumSize = New System.Drawing.Size(360, 180)
        Me.inputCard.Name = "inputCard"
        Me.inputCard.Size = New System.Drawing.Size(476, 186)
        Me.inputCard.TabIndex = 0
        Me.inputCard.Title = "Damage Entry"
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
        Me.inputGrid.MinimumSize = New System.Drawing.Size(340, 158)
        Me.inputGrid.Name = "inputGrid"
        Me.inputGrid.Size = New System.Drawing.Size(462, 158)
        Me.inputGrid.TabIndex = 0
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
        Me.inputGrid.GridPanel.RowCount = 3
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.inputGrid.GridPanel.Controls.Add(Me.lblSelectedBatch, 0, 0)
        Me.inputGrid.GridPanel.Controls.Add(Me._numQty, 0, 1)
        Me.inputGrid.GridPanel.Controls.Add(Me.lblEditState, 0, 2)
        Me.inputGrid.GridPanel.SetColumnSpan(Me.lblSelectedBatch, 12)
        Me.inputGrid.GridPanel.SetColumnSpan(Me._numQty, 12)
        Me.inputGrid.GridPanel.SetColumnSpan(Me.lblEditState, 12)
        '
        'lblSelectedBatch
        '
        Me.lblSelectedBatch.AccessibleName = "Selected batch"
        Me.lblSelectedBatch.AutoEllipsis = True
        Me.lblSelectedBatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectedBatch.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSelectedBatch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblSelectedBatch.Location = New System.Drawing.Point(4, 4)
        Me.lblSelectedBatch.Margin = New System.Windows.Forms.Padding(4)
        Me.lblSelectedBatch.Name = "lblSelectedBatch"
        Me.lblSelectedBatch.Size = New System.Drawing.Size(454, 36)
        Me.lblSelectedBatch.TabIndex = 0
        Me.lblSelectedBatch.Text = "Selected batch: none"
        Me.lblSelectedBatch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_numQty
        '
        Me._numQty.AccessibleName = "Damage quantity"
        Me._numQty.BackColor = System.Drawing.Color.White
        Me._numQty.Caption = "Qty"
        Me._numQty.DecimalPlaces = 3
        Me._numQty.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numQty.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numQty.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numQty.Location = New System.Drawing.Point(4, 48)
        Me._numQty.Margin = New System.Windows.Forms.Padding(4)
        Me._numQty.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numQty.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numQty.Name = "_numQty"
        Me._numQty.Size = New System.Drawing.Size(454, 50)
        Me._numQty.TabIndex = 1
        Me._numQty.ThousandsSeparator = True
        Me._numQty.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblEditState
        '
        Me.lblEditState.AccessibleName = "Damage action edit state"
        Me.lblEditState.AutoEllipsis = True
        Me.lblEditState.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEditState.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblEditState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblEditState.Location = New System.Drawing.Point(4, 106)
        Me.lblEditState.Margin = New System.Windows.Forms.Padding(4)
        Me.lblEditState.Name = "lblEditState"
        Me.lblEditState.Size = New System.Drawing.Size(454, 34)
        Me.lblEditState.TabIndex = 2
        Me.lblEditState.Text = "New damage action"
        Me.lblEditState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'historyCard
        '
        Me.historyCard.AccessibleName = "Damage stock history"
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
        Me.historyCard.BodyPanel.Size = New System.Drawing.Size(472, 340)
        Me.historyCard.BodyPanel.TabIndex = 1
        Me.historyCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.historyCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.historyCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.historyCard.Location = New System.Drawing.Point(0, 196)
        Me.historyCard.Margin = New System.Windows.Forms.Padding(0)
        Me.historyCard.MinimumSize = New System.Drawing.Size(360, 300)
        Me.historyCard.Name = "historyCard"
        Me.historyCard.Size = New System.Drawing.Size(476, 386)
        Me.historyCard.SummaryText = "Created damage actions"
        Me.historyCard.TabIndex = 1
        Me.historyCard.Title = "Action History"
        '
        '_gridActions
        '
        Me._gridActions.AllowUserToAddRows = False
        Me._gridActions.AllowUserToDeleteRows = False
        Me._gridActions.BackgroundColor = System.Drawing.Color.White
        Me._gridActions.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._gridActions.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me._gridActions.ColumnHeadersHeight = 38
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me._gridActions.DefaultCellStyle = DataGridViewCellStyle16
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
        Me._gridActions.Size = New System.Drawing.Size(472, 340)
        Me._gridActions.TabIndex = 0
        '
        'frm_business_incubator_damage_stock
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
        Me.Name = "frm_business_incubator_damage_stock"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Damage Incubator Stock"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.mainLayout.ResumeLayout(False)
        Me.batchCard.BodyPanel.ResumeLayout(False)
        CType(Me._gridBatches, System.ComponentModel.ISupportInitialize).EndInit()
        Me.rightLayout.ResumeLayout(False)
        Me.inputCard.BodyPanel.ResumeLayout(False)
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents batchCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents _gridBatches As DataGridView
    Friend WithEvents rightLayout As TableLayoutPanel
    Friend WithEvents inputCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents inputGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents lblSelectedBatch As Label
    Friend WithEvents _numQty As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents lblEditState As Label
    Friend WithEvents historyCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents _gridActions As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
End Class
