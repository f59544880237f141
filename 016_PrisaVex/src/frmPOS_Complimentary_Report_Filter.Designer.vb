<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOS_Complimentary_Report_Filter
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
        Me.filterCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me._dtFrom = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._dtTo = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._cmbReason = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._txtShift = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtPos = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtCashier = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtCustomer = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtItem = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.quickFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnToday = New System.Windows.Forms.Button()
        Me.btnThisWeek = New System.Windows.Forms.Button()
        Me.btnCurrentPos = New System.Windows.Forms.Button()
        Me.btnCurrentShift = New System.Windows.Forms.Button()
        Me.lookupFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnLookupPos = New System.Windows.Forms.Button()
        Me.btnLookupShift = New System.Windows.Forms.Button()
        Me.btnLookupCashier = New System.Windows.Forms.Button()
        Me.btnLookupCustomer = New System.Windows.Forms.Button()
        Me.btnLookupItem = New System.Windows.Forms.Button()
        Me.btnClearFilters = New System.Windows.Forms.Button()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.footerPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.filterCard.BodyPanel.SuspendLayout()
        Me.filterContentLayout.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.quickFlow.SuspendLayout()
        Me.lookupFlow.SuspendLayout()
        Me.footerPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.filterCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.footerPanel, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.rootLayout.Size = New System.Drawing.Size(980, 520)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Complimentary report filter header"
        Me.actionBar.BackColor = System.Drawing.Color.Transparent
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(956, 76)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 9, 12, 9)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(956, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(0, 76)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(956, 66)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(720, 48)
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
        Me.lblSubtitle.Size = New System.Drawing.Size(720, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Set criteria, use lookups, then apply to refresh the viewer."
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
        Me.lblTitle.Size = New System.Drawing.Size(720, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "POS Complimentary Report Filters"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'filterCard
        '
        Me.filterCard.AccessibleName = "Complimentary report filter fields"
        Me.filterCard.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyBackColor = System.Drawing.Color.White
        '
        'filterCard.BodyPanel
        '
        Me.filterCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyPanel.Controls.Add(Me.filterContentLayout)
        Me.filterCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.BodyPanel.Location = New System.Drawing.Point(14, 42)
        Me.filterCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.BodyPanel.Name = "contentPanel"
        Me.filterCard.BodyPanel.Size = New System.Drawing.Size(926, 296)
        Me.filterCard.BodyPanel.TabIndex = 1
        Me.filterCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterCard.CardBackColor = System.Drawing.Color.White
        Me.filterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterCard.Location = New System.Drawing.Point(12, 88)
        Me.filterCard.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.MinimumSize = New System.Drawing.Size(760, 310)
        Me.filterCard.Name = "filterCard"
        Me.filterCard.Size = New System.Drawing.Size(956, 352)
        Me.filterCard.TabIndex = 1
        Me.filterCard.TabStop = False
        Me.filterCard.Title = "Filters"
        Me.filterCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'filterContentLayout
        '
        Me.filterContentLayout.ColumnCount = 1
        Me.filterContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterContentLayout.Controls.Add(Me.filterLayout, 0, 0)
        Me.filterContentLayout.Controls.Add(Me.quickFlow, 0, 1)
        Me.filterContentLayout.Controls.Add(Me.lookupFlow, 0, 2)
        Me.filterContentLayout.Controls.Add(Me.lblHint, 0, 3)
        Me.filterContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterContentLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterContentLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterContentLayout.Name = "filterContentLayout"
        Me.filterContentLayout.RowCount = 4
        Me.filterContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.filterContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.filterContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.filterContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterContentLayout.Size = New System.Drawing.Size(926, 296)
        Me.filterContentLayout.TabIndex = 0
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 4
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.filterLayout.Controls.Add(Me._dtFrom, 0, 0)
        Me.filterLayout.Controls.Add(Me._dtTo, 1, 0)
        Me.filterLayout.Controls.Add(Me._cmbReason, 2, 0)
        Me.filterLayout.Controls.Add(Me._txtShift, 3, 0)
        Me.filterLayout.Controls.Add(Me._txtPos, 0, 1)
        Me.filterLayout.Controls.Add(Me._txtCashier, 1, 1)
        Me.filterLayout.Controls.Add(Me._txtCustomer, 2, 1)
        Me.filterLayout.Controls.Add(Me._txtItem, 3, 1)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 2
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterLayout.Size = New System.Drawing.Size(926, 132)
        Me.filterLayout.TabIndex = 0
        '
        '_dtFrom
        '
        Me._dtFrom.BackColor = System.Drawing.Color.White
        Me._dtFrom.Caption = "Date From"
        Me._dtFrom.Checked = False
        Me._dtFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtFrom.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtFrom.Location = New System.Drawing.Point(5, 5)
        Me._dtFrom.Margin = New System.Windows.Forms.Padding(5)
        Me._dtFrom.MinimumSize = New System.Drawing.Size(160, 54)
        Me._dtFrom.Name = "_dtFrom"
        Me._dtFrom.ShowCheckBox = True
        Me._dtFrom.Size = New System.Drawing.Size(221, 56)
        Me._dtFrom.TabIndex = 0
        Me._dtFrom.Value = New Date(2026, 8, 27, 0, 0, 0, 0)
        '
        '_dtTo
        '
        Me._dtTo.BackColor = System.Drawing.Color.White
        Me._dtTo.Caption = "Date To"
        Me._dtTo.Checked = False
        Me._dtTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtTo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtTo.Location = New System.Drawing.Point(236, 5)
        Me._dtTo.Margin = New System.Windows.Forms.Padding(5)
        Me._dtTo.MinimumSize = New System.Drawing.Size(160, 54)
        Me._dtTo.Name = "_dtTo"
        Me._dtTo.ShowCheckBox = True
        Me._dtTo.Size = New System.Drawing.Size(221, 56)
        Me._dtTo.TabIndex = 1
        Me._dtTo.Value = New Date(2026, 8, 27, 0, 0, 0, 0)
        '
        '_cmbReason
        '
        Me._cmbReason.BackColor = System.Drawing.Color.White
        Me._cmbReason.Caption = "Reason"
        Me._cmbReason.DataSource = Nothing
        Me._cmbReason.DisplayMember = ""
        Me._cmbReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbReason.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbReason.FormattingEnabled = True
        Me._cmbReason.Location = New System.Drawing.Point(467, 5)
        Me._cmbReason.Margin = New System.Windows.Forms.Padding(5)
        Me._cmbReason.MinimumSize = New System.Drawing.Size(160, 54)
        Me._cmbReason.Name = "_cmbReason"
        Me._cmbReason.SelectedIndex = -1
        Me._cmbReason.SelectedItem = Nothing
        Me._cmbReason.SelectedValue = Nothing
        Me._cmbReason.Size = New System.Drawing.Size(221, 56)
        Me._cmbReason.TabIndex = 2
        Me._cmbReason.ValueMember = ""
        '
        '_txtShift
        '
        Me._txtShift.BackColor = System.Drawing.Color.White
        Me._txtShift.Caption = "Shift"
        Me._txtShift.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtShift.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtShift.Location = New System.Drawing.Point(698, 5)
        Me._txtShift.Margin = New System.Windows.Forms.Padding(5)
        Me._txtShift.MinimumSize = New System.Drawing.Size(120, 54)
        Me._txtShift.Multiline = False
        Me._txtShift.Name = "_txtShift"
        Me._txtShift.ReadOnly = False
        Me._txtShift.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtShift.Size = New System.Drawing.Size(223, 56)
        Me._txtShift.TabIndex = 3
        Me._txtShift.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtShift.UseSystemPasswordChar = False
        '
        '_txtPos
        '
        Me._txtPos.BackColor = System.Drawing.Color.White
        Me._txtPos.Caption = "POS"
        Me._txtPos.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtPos.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtPos.Location = New System.Drawing.Point(5, 71)
        Me._txtPos.Margin = New System.Windows.Forms.Padding(5)
        Me._txtPos.MinimumSize = New System.Drawing.Size(120, 54)
        Me._txtPos.Multiline = False
        Me._txtPos.Name = "_txtPos"
        Me._txtPos.ReadOnly = False
        Me._txtPos.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtPos.Size = New System.Drawing.Size(221, 56)
        Me._txtPos.TabIndex = 4
        Me._txtPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtPos.UseSystemPasswordChar = False
        '
        '_txtCashier
        '
        Me._txtCashier.BackColor = System.Drawing.Color.White
        Me._txtCashier.Caption = "Cashier"
        Me._txtCashier.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtCashier.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtCashier.Location = New System.Drawing.Point(236, 71)
        Me._txtCashier.Margin = New System.Windows.Forms.Padding(5)
        Me._txtCashier.MinimumSize = New System.Drawing.Size(120, 54)
        Me._txtCashier.Multiline = False
        Me._txtCashier.Name = "_txtCashier"
        Me._txtCashier.ReadOnly = False
        Me._txtCashier.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtCashier.Size = New System.Drawing.Size(221, 56)
        Me._txtCashier.TabIndex = 5
        Me._txtCashier.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtCashier.UseSystemPasswordChar = False
        '
        '_txtCustomer
        '
        Me._txtCustomer.BackColor = System.Drawing.Color.White
        Me._txtCustomer.Caption = "Customer"
        Me._txtCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtCustomer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtCustomer.Location = New System.Drawing.Point(467, 71)
        Me._txtCustomer.Margin = New System.Windows.Forms.Padding(5)
        Me._txtCustomer.MinimumSize = New System.Drawing.Size(120, 54)
        Me._txtCustomer.Multiline = False
        Me._txtCustomer.Name = "_txtCustomer"
        Me._txtCustomer.ReadOnly = False
        Me._txtCustomer.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtCustomer.Size = New System.Drawing.Size(221, 56)
        Me._txtCustomer.TabIndex = 6
        Me._txtCustomer.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtCustomer.UseSystemPasswordChar = False
        '
        '_txtItem
        '
        Me._txtItem.BackColor = System.Drawing.Color.White
        Me._txtItem.Caption = "Item"
        Me._txtItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtItem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtItem.Location = New System.Drawing.Point(698, 71)
        Me._txtItem.Margin = New System.Windows.Forms.Padding(5)
        Me._txtItem.MinimumSize = New System.Drawing.Size(120, 54)
        Me._txtItem.Multiline = False
        Me._txtItem.Name = "_txtItem"
        Me._txtItem.ReadOnly = False
        Me._txtItem.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtItem.Size = New System.Drawing.Size(223, 56)
        Me._txtItem.TabIndex = 7
        Me._txtItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtItem.UseSystemPasswordChar = False
        '
        'quickFlow
        '
        Me.quickFlow.Controls.Add(Me.btnToday)
        Me.quickFlow.Controls.Add(Me.btnThisWeek)
        Me.quickFlow.Controls.Add(Me.btnCurrentPos)
        Me.quickFlow.Controls.Add(Me.btnCurrentShift)
        Me.quickFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.quickFlow.Location = New System.Drawing.Point(0, 132)
        Me.quickFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.quickFlow.Name = "quickFlow"
        Me.quickFlow.Padding = New System.Windows.Forms.Padding(5, 6, 5, 4)
        Me.quickFlow.Size = New System.Drawing.Size(926, 50)
        Me.quickFlow.TabIndex = 1
        Me.quickFlow.WrapContents = False
        '
        'btnToday
        '
        Me.btnToday.BackColor = System.Drawing.Color.White
        Me.btnToday.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToday.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnToday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToday.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnToday.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnToday.Location = New System.Drawing.Point(5, 6)
        Me.btnToday.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Size = New System.Drawing.Size(100, 34)
        Me.btnToday.TabIndex = 0
        Me.btnToday.Text = "Today"
        Me.btnToday.UseVisualStyleBackColor = False
        '
        'btnThisWeek
        '
        Me.btnThisWeek.BackColor = System.Drawing.Color.White
        Me.btnThisWeek.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnThisWeek.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnThisWeek.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnThisWeek.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnThisWeek.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnThisWeek.Location = New System.Drawing.Point(111, 6)
        Me.btnThisWeek.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnThisWeek.Name = "btnThisWeek"
        Me.btnThisWeek.Size = New System.Drawing.Size(112, 34)
        Me.btnThisWeek.TabIndex = 1
        Me.btnThisWeek.Text = "This Week"
        Me.btnThisWeek.UseVisualStyleBackColor = False
        '
        'btnCurrentPos
        '
        Me.btnCurrentPos.BackColor = System.Drawing.Color.White
        Me.btnCurrentPos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCurrentPos.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCurrentPos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCurrentPos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCurrentPos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCurrentPos.Location = New System.Drawing.Point(229, 6)
        Me.btnCurrentPos.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnCurrentPos.Name = "btnCurrentPos"
        Me.btnCurrentPos.Size = New System.Drawing.Size(150, 34)
        Me.btnCurrentPos.TabIndex = 2
        Me.btnCurrentPos.Text = "Current POS"
        Me.btnCurrentPos.UseVisualStyleBackColor = False
        '
        'btnCurrentShift
        '
        Me.btnCurrentShift.BackColor = System.Drawing.Color.White
        Me.btnCurrentShift.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCurrentShift.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCurrentShift.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCurrentShift.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCurrentShift.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCurrentShift.Location = New System.Drawing.Point(385, 6)
        Me.btnCurrentShift.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnCurrentShift.Name = "btnCurrentShift"
        Me.btnCurrentShift.Size = New System.Drawing.Size(160, 34)
        Me.btnCurrentShift.TabIndex = 3
        Me.btnCurrentShift.Text = "Current Shift"
        Me.btnCurrentShift.UseVisualStyleBackColor = False
        '
        'lookupFlow
        '
        Me.lookupFlow.Controls.Add(Me.btnLookupPos)
        Me.lookupFlow.Controls.Add(Me.btnLookupShift)
        Me.lookupFlow.Controls.Add(Me.btnLookupCashier)
        Me.lookupFlow.Controls.Add(Me.btnLookupCustomer)
        Me.lookupFlow.Controls.Add(Me.btnLookupItem)
        Me.lookupFlow.Controls.Add(Me.btnClearFilters)
        Me.lookupFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lookupFlow.Location = New System.Drawing.Point(0, 182)
        Me.lookupFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.lookupFlow.Name = "lookupFlow"
        Me.lookupFlow.Padding = New System.Windows.Forms.Padding(5, 6, 5, 4)
        Me.lookupFlow.Size = New System.Drawing.Size(926, 50)
        Me.lookupFlow.TabIndex = 2
        Me.lookupFlow.WrapContents = False
        '
        'btnLookupPos
        '
        Me.btnLookupPos.BackColor = System.Drawing.Color.White
        Me.btnLookupPos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLookupPos.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLookupPos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookupPos.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLookupPos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLookupPos.Location = New System.Drawing.Point(5, 6)
        Me.btnLookupPos.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnLookupPos.Name = "btnLookupPos"
        Me.btnLookupPos.Size = New System.Drawing.Size(140, 34)
        Me.btnLookupPos.TabIndex = 0
        Me.btnLookupPos.Text = "Find POS"
        Me.btnLookupPos.UseVisualStyleBackColor = False
        '
        'btnLookupShift
        '
        Me.btnLookupShift.BackColor = System.Drawing.Color.White
        Me.btnLookupShift.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLookupShift.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLookupShift.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookupShift.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLookupShift.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLookupShift.Location = New System.Drawing.Point(151, 6)
        Me.btnLookupShift.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnLookupShift.Name = "btnLookupShift"
        Me.btnLookupShift.Size = New System.Drawing.Size(140, 34)
        Me.btnLookupShift.TabIndex = 1
        Me.btnLookupShift.Text = "Find Shift"
        Me.btnLookupShift.UseVisualStyleBackColor = False
        '
        'btnLookupCashier
        '
        Me.btnLookupCashier.BackColor = System.Drawing.Color.White
        Me.btnLookupCashier.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLookupCashier.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLookupCashier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookupCashier.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLookupCashier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLookupCashier.Location = New System.Drawing.Point(297, 6)
        Me.btnLookupCashier.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnLookupCashier.Name = "btnLookupCashier"
        Me.btnLookupCashier.Size = New System.Drawing.Size(145, 34)
        Me.btnLookupCashier.TabIndex = 2
        Me.btnLookupCashier.Text = "Find Cashier"
        Me.btnLookupCashier.UseVisualStyleBackColor = False
        '
        'btnLookupCustomer
        '
        Me.btnLookupCustomer.BackColor = System.Drawing.Color.White
        Me.btnLookupCustomer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLookupCustomer.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLookupCustomer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookupCustomer.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLookupCustomer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLookupCustomer.Location = New System.Drawing.Point(448, 6)
        Me.btnLookupCustomer.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnLookupCustomer.Name = "btnLookupCustomer"
        Me.btnLookupCustomer.Size = New System.Drawing.Size(155, 34)
        Me.btnLookupCustomer.TabIndex = 3
        Me.btnLookupCustomer.Text = "Find Customer"
        Me.btnLookupCustomer.UseVisualStyleBackColor = False
        '
        'btnLookupItem
        '
        Me.btnLookupItem.BackColor = System.Drawing.Color.White
        Me.btnLookupItem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLookupItem.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLookupItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookupItem.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLookupItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLookupItem.Location = New System.Drawing.Point(609, 6)
        Me.btnLookupItem.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnLookupItem.Name = "btnLookupItem"
        Me.btnLookupItem.Size = New System.Drawing.Size(130, 34)
        Me.btnLookupItem.TabIndex = 4
        Me.btnLookupItem.Text = "Find Item"
        Me.btnLookupItem.UseVisualStyleBackColor = False
        '
        'btnClearFilters
        '
        Me.btnClearFilters.BackColor = System.Drawing.Color.White
        Me.btnClearFilters.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearFilters.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnClearFilters.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearFilters.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnClearFilters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.btnClearFilters.Location = New System.Drawing.Point(745, 6)
        Me.btnClearFilters.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.btnClearFilters.Name = "btnClearFilters"
        Me.btnClearFilters.Size = New System.Drawing.Size(110, 34)
        Me.btnClearFilters.TabIndex = 5
        Me.btnClearFilters.Text = "Clear"
        Me.btnClearFilters.UseVisualStyleBackColor = False
        '
        'lblHint
        '
        Me.lblHint.AutoEllipsis = True
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHint.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(5, 232)
        Me.lblHint.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(916, 64)
        Me.lblHint.TabIndex = 3
        Me.lblHint.Text = "Choose filters and press Apply."
        Me.lblHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'footerPanel
        '
        Me.footerPanel.Controls.Add(Me.btnApply)
        Me.footerPanel.Controls.Add(Me.btnCancel)
        Me.footerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.footerPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.footerPanel.Location = New System.Drawing.Point(12, 452)
        Me.footerPanel.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.footerPanel.Name = "footerPanel"
        Me.footerPanel.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.footerPanel.Size = New System.Drawing.Size(956, 56)
        Me.footerPanel.TabIndex = 2
        Me.footerPanel.WrapContents = False
        '
        'btnApply
        '
        Me.btnApply.AccessibleName = "Apply complimentary report filters"
        Me.btnApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnApply.FlatAppearance.BorderSize = 0
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApply.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnApply.ForeColor = System.Drawing.Color.White
        Me.btnApply.Location = New System.Drawing.Point(832, 8)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnApply.MinimumSize = New System.Drawing.Size(120, 40)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(120, 40)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel complimentary report filters"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(708, 8)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(120, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 40)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmPOS_Complimentary_Report_Filter
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(980, 520)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(920, 520)
        Me.Name = "frmPOS_Complimentary_Report_Filter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "POS Complimentary Report Filters"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.filterCard.BodyPanel.ResumeLayout(False)
        Me.filterContentLayout.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.quickFlow.ResumeLayout(False)
        Me.lookupFlow.ResumeLayout(False)
        Me.footerPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubtitle As System.Windows.Forms.Label
    Friend WithEvents filterCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterContentLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents filterLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _dtFrom As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _dtTo As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _cmbReason As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _txtShift As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtPos As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtCashier As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtCustomer As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtItem As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents quickFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents btnThisWeek As System.Windows.Forms.Button
    Friend WithEvents btnCurrentPos As System.Windows.Forms.Button
    Friend WithEvents btnCurrentShift As System.Windows.Forms.Button
    Friend WithEvents lookupFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnLookupPos As System.Windows.Forms.Button
    Friend WithEvents btnLookupShift As System.Windows.Forms.Button
    Friend WithEvents btnLookupCashier As System.Windows.Forms.Button
    Friend WithEvents btnLookupCustomer As System.Windows.Forms.Button
    Friend WithEvents btnLookupItem As System.Windows.Forms.Button
    Friend WithEvents btnClearFilters As System.Windows.Forms.Button
    Friend WithEvents lblHint As System.Windows.Forms.Label
    Friend WithEvents footerPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
