<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pop_sales_item_vat
    Inherits PrisaVex.MyFrmStyle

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
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.filterCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.dtFromDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.dtToDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.customerLookup = New MaxBootstrapWinFormsControls.usrBsLookupField()
        Me.cmb_branch = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.vatTypePanel = New System.Windows.Forms.Panel()
        Me.vatTypeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVatTypes = New System.Windows.Forms.Label()
        Me.vatTypeFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.chk_sales = New System.Windows.Forms.CheckBox()
        Me.chk_purchase = New System.Windows.Forms.CheckBox()
        Me.chk_expenses = New System.Windows.Forms.CheckBox()
        Me.chk_all = New System.Windows.Forms.CheckBox()
        Me.chk_display_summary = New System.Windows.Forms.CheckBox()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.filterCard.BodyPanel.SuspendLayout()
        Me.vatTypePanel.SuspendLayout()
        Me.vatTypeLayout.SuspendLayout()
        Me.vatTypeFlow.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.filterCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(780, 440)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "VAT report actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(476, 40)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.MinimumSize = New System.Drawing.Size(640, 56)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnPrint)
        Me.actionBar.RightPanel.Controls.Add(Me.btnCancel)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(476, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(256, 40)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(756, 56)
        Me.actionBar.TabIndex = 0
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(430, 40)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 24)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(430, 16)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Date-range HTML preview with print, PDF export, and Excel export"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(430, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "VAT Return Support Report"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleName = "Preview VAT support report"
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.FlatAppearance.BorderSize = 0
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPrint.ForeColor = System.Drawing.Color.White
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(124, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnPrint.MinimumSize = New System.Drawing.Size(132, 40)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnPrint.Size = New System.Drawing.Size(132, 40)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Preview"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnPrint, "Preview the HTML VAT report. Print and export actions are in the preview window.")
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Close VAT report popup"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCancel.Image = My.Resources.Resources.Closeing
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(4, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(108, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnCancel.Size = New System.Drawing.Size(108, 40)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Close"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Close")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'filterCard
        '
        Me.filterCard.AccessibleName = "VAT report filters"
        Me.filterCard.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyBackColor = System.Drawing.Color.White
        '
        'filterCard.BodyPanel
        '
        Me.filterCard.BodyPanel.AutoScroll = True
        Me.filterCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyPanel.Controls.Add(Me.filterGrid)
        Me.filterCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.filterCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.BodyPanel.Name = "contentPanel"
        Me.filterCard.BodyPanel.Size = New System.Drawing.Size(742, 308)
        Me.filterCard.BodyPanel.TabIndex = 1
        Me.filterCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterCard.CardBackColor = System.Drawing.Color.White
        Me.filterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterCard.Location = New System.Drawing.Point(12, 76)
        Me.filterCard.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.MinimumSize = New System.Drawing.Size(640, 300)
        Me.filterCard.Name = "filterCard"
        Me.filterCard.Size = New System.Drawing.Size(756, 352)
        Me.filterCard.TabIndex = 1
        Me.filterCard.Title = "Report Filters"
        Me.filterCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'filterGrid
        '
        Me.filterGrid.AutoSize = True
        Me.filterGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.filterGrid.BackColor = System.Drawing.Color.White
        Me.filterGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.filterGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterGrid.Location = New System.Drawing.Point(0, 0)
        Me.filterGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.filterGrid.MinimumSize = New System.Drawing.Size(680, 250)
        Me.filterGrid.Name = "filterGrid"
        Me.filterGrid.Size = New System.Drawing.Size(742, 250)
        Me.filterGrid.TabIndex = 0
        '
        'filterGrid.GridPanel
        '
        Me.filterGrid.GridPanel.RowStyles.Clear()
        Me.filterGrid.GridPanel.RowCount = 5
        Me.filterGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.filterGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.filterGrid.GridPanel.Controls.Add(Me.dtFromDate, 0, 0)
        Me.filterGrid.GridPanel.Controls.Add(Me.dtToDate, 6, 0)
        Me.filterGrid.GridPanel.Controls.Add(Me.customerLookup, 0, 1)
        Me.filterGrid.GridPanel.Controls.Add(Me.cmb_branch, 0, 2)
        Me.filterGrid.GridPanel.Controls.Add(Me.vatTypePanel, 0, 3)
        Me.filterGrid.GridPanel.Controls.Add(Me.lblHint, 0, 4)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.dtFromDate, 6)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.dtToDate, 6)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.customerLookup, 12)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.cmb_branch, 12)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.vatTypePanel, 12)
        Me.filterGrid.GridPanel.SetColumnSpan(Me.lblHint, 12)
        '
        'dtFromDate
        '
        Me.dtFromDate.BackColor = System.Drawing.Color.White
        Me.dtFromDate.Caption = "From Date"
        Me.dtFromDate.Checked = True
        Me.dtFromDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtFromDate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFromDate.Location = New System.Drawing.Point(9, 7)
        Me.dtFromDate.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.ShowCheckBox = False
        Me.dtFromDate.Size = New System.Drawing.Size(356, 52)
        Me.dtFromDate.TabIndex = 0
        Me.dtFromDate.Value = New Date(2026, 8, 26, 0, 16, 42, 395)
        '
        'dtToDate
        '
        Me.dtToDate.BackColor = System.Drawing.Color.White
        Me.dtToDate.Caption = "To Date"
        Me.dtToDate.Checked = True
        Me.dtToDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtToDate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtToDate.Location = New System.Drawing.Point(375, 7)
        Me.dtToDate.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.ShowCheckBox = False
        Me.dtToDate.Size = New System.Drawing.Size(358, 52)
        Me.dtToDate.TabIndex = 1
        Me.dtToDate.Value = New Date(2026, 8, 26, 0, 16, 42, 405)
        '
        'customerLookup
        '
        Me.customerLookup.BackColor = System.Drawing.Color.White
        Me.customerLookup.ButtonText = "Search"
        Me.customerLookup.Caption = "Customer / Supplier"
        Me.customerLookup.CodeText = ""
        Me.customerLookup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.customerLookup.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.customerLookup.Location = New System.Drawing.Point(9, 65)
        Me.customerLookup.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.customerLookup.Name = "customerLookup"
        Me.customerLookup.NameText = ""
        Me.customerLookup.ReadOnly = False
        Me.customerLookup.Size = New System.Drawing.Size(724, 38)
        Me.customerLookup.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.customerLookup, "Optional. Leave blank to include all parties, or double-click/search to select on" &
        "e.")
        '
        'cmb_branch
        '
        Me.cmb_branch.BackColor = System.Drawing.Color.White
        Me.cmb_branch.Caption = "Branch"
        Me.cmb_branch.DataSource = Nothing
        Me.cmb_branch.DisplayMember = ""
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(9, 109)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.SelectedIndex = -1
        Me.cmb_branch.SelectedItem = Nothing
        Me.cmb_branch.SelectedValue = Nothing
        Me.cmb_branch.Size = New System.Drawing.Size(724, 52)
        Me.cmb_branch.TabIndex = 3
        Me.cmb_branch.ValueMember = ""
        '
        'vatTypePanel
        '
        Me.vatTypePanel.Controls.Add(Me.vatTypeLayout)
        Me.vatTypePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vatTypePanel.Location = New System.Drawing.Point(9, 167)
        Me.vatTypePanel.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.vatTypePanel.Name = "vatTypePanel"
        Me.vatTypePanel.Size = New System.Drawing.Size(724, 52)
        Me.vatTypePanel.TabIndex = 4
        '
        'vatTypeLayout
        '
        Me.vatTypeLayout.ColumnCount = 2
        Me.vatTypeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.vatTypeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.vatTypeLayout.Controls.Add(Me.lblVatTypes, 0, 0)
        Me.vatTypeLayout.Controls.Add(Me.vatTypeFlow, 1, 0)
        Me.vatTypeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vatTypeLayout.Location = New System.Drawing.Point(0, 0)
        Me.vatTypeLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.vatTypeLayout.Name = "vatTypeLayout"
        Me.vatTypeLayout.RowCount = 1
        Me.vatTypeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.vatTypeLayout.Size = New System.Drawing.Size(724, 52)
        Me.vatTypeLayout.TabIndex = 0
        '
        'lblVatTypes
        '
        Me.lblVatTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVatTypes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblVatTypes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblVatTypes.Location = New System.Drawing.Point(3, 0)
        Me.lblVatTypes.Name = "lblVatTypes"
        Me.lblVatTypes.Size = New System.Drawing.Size(114, 52)
        Me.lblVatTypes.TabIndex = 0
        Me.lblVatTypes.Text = "VAT Type"
        Me.lblVatTypes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'vatTypeFlow
        '
        Me.vatTypeFlow.Controls.Add(Me.chk_sales)
        Me.vatTypeFlow.Controls.Add(Me.chk_purchase)
        Me.vatTypeFlow.Controls.Add(Me.chk_expenses)
        Me.vatTypeFlow.Controls.Add(Me.chk_all)
        Me.vatTypeFlow.Controls.Add(Me.chk_display_summary)
        Me.vatTypeFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vatTypeFlow.Location = New System.Drawing.Point(120, 0)
        Me.vatTypeFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.vatTypeFlow.Name = "vatTypeFlow"
        Me.vatTypeFlow.Padding = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.vatTypeFlow.Size = New System.Drawing.Size(604, 52)
        Me.vatTypeFlow.TabIndex = 1
        '
        'chk_sales
        '
        Me.chk_sales.AutoSize = True
        Me.chk_sales.Checked = True
        Me.chk_sales.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_sales.Location = New System.Drawing.Point(4, 16)
        Me.chk_sales.Margin = New System.Windows.Forms.Padding(4, 4, 14, 4)
        Me.chk_sales.Name = "chk_sales"
        Me.chk_sales.Size = New System.Drawing.Size(53, 18)
        Me.chk_sales.TabIndex = 0
        Me.chk_sales.Text = "Sales"
        Me.chk_sales.UseVisualStyleBackColor = True
        '
        'chk_purchase
        '
        Me.chk_purchase.AutoSize = True
        Me.chk_purchase.Location = New System.Drawing.Point(75, 16)
        Me.chk_purchase.Margin = New System.Windows.Forms.Padding(4, 4, 14, 4)
        Me.chk_purchase.Name = "chk_purchase"
        Me.chk_purchase.Size = New System.Drawing.Size(75, 18)
        Me.chk_purchase.TabIndex = 1
        Me.chk_purchase.Text = "Purchase"
        Me.chk_purchase.UseVisualStyleBackColor = True
        '
        'chk_expenses
        '
        Me.chk_expenses.AutoSize = True
        Me.chk_expenses.Location = New System.Drawing.Point(168, 16)
        Me.chk_expenses.Margin = New System.Windows.Forms.Padding(4, 4, 14, 4)
        Me.chk_expenses.Name = "chk_expenses"
        Me.chk_expenses.Size = New System.Drawing.Size(77, 18)
        Me.chk_expenses.TabIndex = 2
        Me.chk_expenses.Text = "Expenses"
        Me.chk_expenses.UseVisualStyleBackColor = True
        '
        'chk_all
        '
        Me.chk_all.AutoSize = True
        Me.chk_all.Location = New System.Drawing.Point(263, 16)
        Me.chk_all.Margin = New System.Windows.Forms.Padding(4, 4, 14, 4)
        Me.chk_all.Name = "chk_all"
        Me.chk_all.Size = New System.Drawing.Size(38, 18)
        Me.chk_all.TabIndex = 3
        Me.chk_all.Text = "All"
        Me.chk_all.UseVisualStyleBackColor = True
        '
        'chk_display_summary
        '
        Me.chk_display_summary.AutoSize = True
        Me.chk_display_summary.Location = New System.Drawing.Point(319, 16)
        Me.chk_display_summary.Margin = New System.Windows.Forms.Padding(4, 4, 14, 4)
        Me.chk_display_summary.Name = "chk_display_summary"
        Me.chk_display_summary.Size = New System.Drawing.Size(138, 18)
        Me.chk_display_summary.TabIndex = 4
        Me.chk_display_summary.Text = "Hide Summary Table"
        Me.chk_display_summary.UseVisualStyleBackColor = True
        '
        'lblHint
        '
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHint.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(9, 225)
        Me.lblHint.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(724, 18)
        Me.lblHint.TabIndex = 5
        Me.lblHint.Text = "Selected dates are used as the exact report range. Preview includes print, PDF, E" &
    "xcel, fit, and zoom."
        Me.lblHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pop_sales_item_vat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 440)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(720, 420)
        Me.Name = "pop_sales_item_vat"
        Me.Text = "VAT Report"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.filterCard.BodyPanel.ResumeLayout(False)
        Me.filterCard.BodyPanel.PerformLayout()
        Me.vatTypePanel.ResumeLayout(False)
        Me.vatTypeLayout.ResumeLayout(False)
        Me.vatTypeFlow.ResumeLayout(False)
        Me.vatTypeFlow.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubtitle As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents filterCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents dtFromDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents dtToDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents customerLookup As MaxBootstrapWinFormsControls.usrBsLookupField
    Friend WithEvents cmb_branch As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents vatTypePanel As System.Windows.Forms.Panel
    Friend WithEvents vatTypeLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblVatTypes As System.Windows.Forms.Label
    Friend WithEvents vatTypeFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chk_sales As System.Windows.Forms.CheckBox
    Friend WithEvents chk_purchase As System.Windows.Forms.CheckBox
    Friend WithEvents chk_expenses As System.Windows.Forms.CheckBox
    Friend WithEvents chk_all As System.Windows.Forms.CheckBox
    Friend WithEvents chk_display_summary As System.Windows.Forms.CheckBox
    Friend WithEvents lblHint As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
