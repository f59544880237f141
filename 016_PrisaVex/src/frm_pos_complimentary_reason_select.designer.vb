<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_pos_complimentary_reason_select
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
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSelectedCounter = New System.Windows.Forms.Label()
        Me.scopeCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.scopeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.radSelectedItem = New System.Windows.Forms.RadioButton()
        Me.radWholeInvoice = New System.Windows.Forms.RadioButton()
        Me.lblScopeSummary = New System.Windows.Forms.Label()
        Me.lineCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.lineLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblItemCaption = New System.Windows.Forms.Label()
        Me.lblItemPreview = New System.Windows.Forms.Label()
        Me.lblOriginalAmountCaption = New System.Windows.Forms.Label()
        Me.lblOriginalAmountValue = New System.Windows.Forms.Label()
        Me.reasonCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.reasonNavLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.cardsViewport = New System.Windows.Forms.Panel()
        Me.lblEmptyReasons = New System.Windows.Forms.Label()
        Me.reasonCardsFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.descriptionCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.descriptionLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me._lblHint = New System.Windows.Forms.Label()
        Me._txtDescription = New System.Windows.Forms.TextBox()
        Me.buttonsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.scopeCard.BodyPanel.SuspendLayout()
        Me.scopeLayout.SuspendLayout()
        Me.lineCard.BodyPanel.SuspendLayout()
        Me.lineLayout.SuspendLayout()
        Me.reasonCard.BodyPanel.SuspendLayout()
        Me.reasonNavLayout.SuspendLayout()
        Me.cardsViewport.SuspendLayout()
        Me.descriptionCard.BodyPanel.SuspendLayout()
        Me.descriptionLayout.SuspendLayout()
        Me.buttonsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.scopeCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.lineCard, 0, 2)
        Me.rootLayout.Controls.Add(Me.reasonCard, 0, 3)
        Me.rootLayout.Controls.Add(Me.descriptionCard, 0, 4)
        Me.rootLayout.Controls.Add(Me.buttonsPanel, 0, 5)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 6
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 164.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.rootLayout.Size = New System.Drawing.Size(860, 650)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(728, 56)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.MinimumSize = New System.Drawing.Size(680, 56)
        Me.actionBar.Name = "actionBar"
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.lblSelectedCounter)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(728, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(108, 56)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(836, 58)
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
        Me.titlePanel.Size = New System.Drawing.Size(500, 42)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 25)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(500, 17)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Choose the reason and apply scope"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSubtitle.Visible = False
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
        Me.lblTitle.Size = New System.Drawing.Size(500, 25)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Complimentary Reason"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSelectedCounter
        '
        Me.lblSelectedCounter.AutoEllipsis = True
        Me.lblSelectedCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSelectedCounter.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSelectedCounter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.lblSelectedCounter.Location = New System.Drawing.Point(8, 3)
        Me.lblSelectedCounter.Margin = New System.Windows.Forms.Padding(8, 3, 8, 3)
        Me.lblSelectedCounter.Name = "lblSelectedCounter"
        Me.lblSelectedCounter.Size = New System.Drawing.Size(92, 36)
        Me.lblSelectedCounter.TabIndex = 0
        Me.lblSelectedCounter.Text = "0 / 0"
        Me.lblSelectedCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblSelectedCounter, "Selected reason position")
        '
        'scopeCard
        '
        Me.scopeCard.AccessibleName = "Complimentary apply scope"
        Me.scopeCard.BackColor = System.Drawing.Color.White
        Me.scopeCard.BodyBackColor = System.Drawing.Color.White
        '
        'scopeCard.BodyPanel
        '
        Me.scopeCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.scopeCard.BodyPanel.Controls.Add(Me.scopeLayout)
        Me.scopeCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scopeCard.BodyPanel.Location = New System.Drawing.Point(14, 12)
        Me.scopeCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.scopeCard.BodyPanel.Name = "contentPanel"
        Me.scopeCard.BodyPanel.Size = New System.Drawing.Size(806, 44)
        Me.scopeCard.BodyPanel.TabIndex = 1
        Me.scopeCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.scopeCard.CardBackColor = System.Drawing.Color.White
        Me.scopeCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scopeCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.scopeCard.HeaderVisible = False
        Me.scopeCard.Location = New System.Drawing.Point(12, 82)
        Me.scopeCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.scopeCard.MinimumSize = New System.Drawing.Size(680, 68)
        Me.scopeCard.Name = "scopeCard"
        Me.scopeCard.Size = New System.Drawing.Size(836, 72)
        Me.scopeCard.TabIndex = 1
        Me.scopeCard.TabStop = False
        Me.scopeCard.Title = ""
        Me.scopeCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'scopeLayout
        '
        Me.scopeLayout.BackColor = System.Drawing.Color.White
        Me.scopeLayout.ColumnCount = 2
        Me.scopeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.scopeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.scopeLayout.Controls.Add(Me.radSelectedItem, 0, 0)
        Me.scopeLayout.Controls.Add(Me.radWholeInvoice, 1, 0)
        Me.scopeLayout.Controls.Add(Me.lblScopeSummary, 0, 1)
        Me.scopeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scopeLayout.Location = New System.Drawing.Point(0, 0)
        Me.scopeLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.scopeLayout.Name = "scopeLayout"
        Me.scopeLayout.RowCount = 2
        Me.scopeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.scopeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.scopeLayout.Size = New System.Drawing.Size(806, 44)
        Me.scopeLayout.TabIndex = 0
        '
        'radSelectedItem
        '
        Me.radSelectedItem.AccessibleName = "Apply complimentary to selected item"
        Me.radSelectedItem.Appearance = System.Windows.Forms.Appearance.Button
        Me.radSelectedItem.AutoEllipsis = True
        Me.radSelectedItem.BackColor = System.Drawing.Color.White
        Me.radSelectedItem.Checked = True
        Me.radSelectedItem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radSelectedItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radSelectedItem.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.radSelectedItem.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.radSelectedItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radSelectedItem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.radSelectedItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.radSelectedItem.Location = New System.Drawing.Point(3, 0)
        Me.radSelectedItem.Margin = New System.Windows.Forms.Padding(3, 0, 6, 4)
        Me.radSelectedItem.MinimumSize = New System.Drawing.Size(140, 40)
        Me.radSelectedItem.Name = "radSelectedItem"
        Me.radSelectedItem.Size = New System.Drawing.Size(394, 42)
        Me.radSelectedItem.TabIndex = 0
        Me.radSelectedItem.TabStop = True
        Me.radSelectedItem.Text = "Selected item"
        Me.radSelectedItem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radSelectedItem, "Apply complimentary to the selected line only")
        Me.radSelectedItem.UseVisualStyleBackColor = False
        '
        'radWholeInvoice
        '
        Me.radWholeInvoice.AccessibleName = "Apply complimentary to whole invoice"
        Me.radWholeInvoice.Appearance = System.Windows.Forms.Appearance.Button
        Me.radWholeInvoice.AutoEllipsis = True
        Me.radWholeInvoice.BackColor = System.Drawing.Color.White
        Me.radWholeInvoice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radWholeInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radWholeInvoice.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.radWholeInvoice.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.radWholeInvoice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radWholeInvoice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.radWholeInvoice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.radWholeInvoice.Location = New System.Drawing.Point(409, 0)
        Me.radWholeInvoice.Margin = New System.Windows.Forms.Padding(6, 0, 3, 4)
        Me.radWholeInvoice.MinimumSize = New System.Drawing.Size(140, 40)
        Me.radWholeInvoice.Name = "radWholeInvoice"
        Me.radWholeInvoice.Size = New System.Drawing.Size(394, 42)
        Me.radWholeInvoice.TabIndex = 1
        Me.radWholeInvoice.Text = "Whole invoice"
        Me.radWholeInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radWholeInvoice, "Apply complimentary to all eligible main sale lines")
        Me.radWholeInvoice.UseVisualStyleBackColor = False
        '
        'lblScopeSummary
        '
        Me.lblScopeSummary.AutoEllipsis = True
        Me.scopeLayout.SetColumnSpan(Me.lblScopeSummary, 2)
        Me.lblScopeSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScopeSummary.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblScopeSummary.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblScopeSummary.Location = New System.Drawing.Point(3, 46)
        Me.lblScopeSummary.Name = "lblScopeSummary"
        Me.lblScopeSummary.Size = New System.Drawing.Size(800, 1)
        Me.lblScopeSummary.TabIndex = 2
        Me.lblScopeSummary.Text = "Complimentary will be applied to the selected item only."
        Me.lblScopeSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lineCard
        '
        Me.lineCard.AccessibleName = "Selected line preview"
        Me.lineCard.BackColor = System.Drawing.Color.White
        Me.lineCard.BodyBackColor = System.Drawing.Color.White
        '
        'lineCard.BodyPanel
        '
        Me.lineCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.lineCard.BodyPanel.Controls.Add(Me.lineLayout)
        Me.lineCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lineCard.BodyPanel.Location = New System.Drawing.Point(14, 12)
        Me.lineCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.lineCard.BodyPanel.Name = "contentPanel"
        Me.lineCard.BodyPanel.Size = New System.Drawing.Size(806, 60)
        Me.lineCard.BodyPanel.TabIndex = 1
        Me.lineCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lineCard.CardBackColor = System.Drawing.Color.White
        Me.lineCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lineCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lineCard.HeaderVisible = False
        Me.lineCard.Location = New System.Drawing.Point(12, 166)
        Me.lineCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.lineCard.MinimumSize = New System.Drawing.Size(680, 76)
        Me.lineCard.Name = "lineCard"
        Me.lineCard.Size = New System.Drawing.Size(836, 88)
        Me.lineCard.TabIndex = 1
        Me.lineCard.TabStop = False
        Me.lineCard.Title = ""
        Me.lineCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'lineLayout
        '
        Me.lineLayout.BackColor = System.Drawing.Color.White
        Me.lineLayout.ColumnCount = 2
        Me.lineLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.lineLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.lineLayout.Controls.Add(Me.lblItemCaption, 0, 0)
        Me.lineLayout.Controls.Add(Me.lblItemPreview, 1, 0)
        Me.lineLayout.Controls.Add(Me.lblOriginalAmountCaption, 0, 1)
        Me.lineLayout.Controls.Add(Me.lblOriginalAmountValue, 1, 1)
        Me.lineLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lineLayout.Location = New System.Drawing.Point(0, 0)
        Me.lineLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.lineLayout.Name = "lineLayout"
        Me.lineLayout.RowCount = 2
        Me.lineLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.lineLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.lineLayout.Size = New System.Drawing.Size(806, 60)
        Me.lineLayout.TabIndex = 0
        '
        'lblItemCaption
        '
        Me.lblItemCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblItemCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblItemCaption.Location = New System.Drawing.Point(3, 0)
        Me.lblItemCaption.Name = "lblItemCaption"
        Me.lblItemCaption.Size = New System.Drawing.Size(139, 36)
        Me.lblItemCaption.TabIndex = 0
        Me.lblItemCaption.Text = "Item"
        Me.lblItemCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItemPreview
        '
        Me.lblItemPreview.AutoEllipsis = True
        Me.lblItemPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemPreview.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblItemPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblItemPreview.Location = New System.Drawing.Point(148, 0)
        Me.lblItemPreview.Name = "lblItemPreview"
        Me.lblItemPreview.Size = New System.Drawing.Size(655, 36)
        Me.lblItemPreview.TabIndex = 1
        Me.lblItemPreview.Text = "-"
        Me.lblItemPreview.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOriginalAmountCaption
        '
        Me.lblOriginalAmountCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOriginalAmountCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblOriginalAmountCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblOriginalAmountCaption.Location = New System.Drawing.Point(3, 36)
        Me.lblOriginalAmountCaption.Name = "lblOriginalAmountCaption"
        Me.lblOriginalAmountCaption.Size = New System.Drawing.Size(139, 24)
        Me.lblOriginalAmountCaption.TabIndex = 2
        Me.lblOriginalAmountCaption.Text = "Original amount"
        Me.lblOriginalAmountCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOriginalAmountValue
        '
        Me.lblOriginalAmountValue.AutoEllipsis = True
        Me.lblOriginalAmountValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOriginalAmountValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblOriginalAmountValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblOriginalAmountValue.Location = New System.Drawing.Point(148, 36)
        Me.lblOriginalAmountValue.Name = "lblOriginalAmountValue"
        Me.lblOriginalAmountValue.Size = New System.Drawing.Size(655, 24)
        Me.lblOriginalAmountValue.TabIndex = 3
        Me.lblOriginalAmountValue.Text = "0.000"
        Me.lblOriginalAmountValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'reasonCard
        '
        Me.reasonCard.AccessibleName = "Complimentary reason card selector"
        Me.reasonCard.BackColor = System.Drawing.Color.White
        Me.reasonCard.BodyBackColor = System.Drawing.Color.White
        '
        'reasonCard.BodyPanel
        '
        Me.reasonCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.reasonCard.BodyPanel.Controls.Add(Me.reasonNavLayout)
        Me.reasonCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonCard.BodyPanel.Location = New System.Drawing.Point(14, 12)
        Me.reasonCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonCard.BodyPanel.Name = "contentPanel"
        Me.reasonCard.BodyPanel.Size = New System.Drawing.Size(806, 124)
        Me.reasonCard.BodyPanel.TabIndex = 1
        Me.reasonCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.reasonCard.CardBackColor = System.Drawing.Color.White
        Me.reasonCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.reasonCard.HeaderVisible = False
        Me.reasonCard.Location = New System.Drawing.Point(12, 266)
        Me.reasonCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.reasonCard.MinimumSize = New System.Drawing.Size(680, 150)
        Me.reasonCard.Name = "reasonCard"
        Me.reasonCard.Size = New System.Drawing.Size(836, 152)
        Me.reasonCard.TabIndex = 2
        Me.reasonCard.TabStop = False
        Me.reasonCard.Title = ""
        Me.reasonCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'reasonNavLayout
        '
        Me.reasonNavLayout.BackColor = System.Drawing.Color.White
        Me.reasonNavLayout.ColumnCount = 3
        Me.reasonNavLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.reasonNavLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.reasonNavLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.reasonNavLayout.Controls.Add(Me.btnPrevious, 0, 0)
        Me.reasonNavLayout.Controls.Add(Me.cardsViewport, 1, 0)
        Me.reasonNavLayout.Controls.Add(Me.btnNext, 2, 0)
        Me.reasonNavLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonNavLayout.Location = New System.Drawing.Point(0, 0)
        Me.reasonNavLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonNavLayout.Name = "reasonNavLayout"
        Me.reasonNavLayout.RowCount = 1
        Me.reasonNavLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.reasonNavLayout.Size = New System.Drawing.Size(806, 124)
        Me.reasonNavLayout.TabIndex = 0
        '
        'btnPrevious
        '
        Me.btnPrevious.AccessibleName = "Previous reason"
        Me.btnPrevious.BackColor = System.Drawing.Color.White
        Me.btnPrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrevious.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPrevious.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevious.Image = My.Resources.Resources.leftGo24x36
        Me.btnPrevious.Location = New System.Drawing.Point(0, 0)
        Me.btnPrevious.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(1, 124)
        Me.btnPrevious.TabIndex = 0
        Me.btnPrevious.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnPrevious, "Previous reason")
        Me.btnPrevious.UseVisualStyleBackColor = False
        Me.btnPrevious.Visible = False
        '
        'cardsViewport
        '
        Me.cardsViewport.BackColor = System.Drawing.Color.White
        Me.cardsViewport.Controls.Add(Me.lblEmptyReasons)
        Me.cardsViewport.Controls.Add(Me.reasonCardsFlow)
        Me.cardsViewport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cardsViewport.Location = New System.Drawing.Point(0, 0)
        Me.cardsViewport.Margin = New System.Windows.Forms.Padding(0)
        Me.cardsViewport.Name = "cardsViewport"
        Me.cardsViewport.Size = New System.Drawing.Size(806, 124)
        Me.cardsViewport.TabIndex = 1
        '
        'lblEmptyReasons
        '
        Me.lblEmptyReasons.BackColor = System.Drawing.Color.White
        Me.lblEmptyReasons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmptyReasons.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblEmptyReasons.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblEmptyReasons.Location = New System.Drawing.Point(0, 0)
        Me.lblEmptyReasons.Name = "lblEmptyReasons"
        Me.lblEmptyReasons.Size = New System.Drawing.Size(806, 124)
        Me.lblEmptyReasons.TabIndex = 1
        Me.lblEmptyReasons.Text = "No active complimentary reasons"
        Me.lblEmptyReasons.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblEmptyReasons.Visible = False
        '
        'reasonCardsFlow
        '
        Me.reasonCardsFlow.AutoScroll = True
        Me.reasonCardsFlow.BackColor = System.Drawing.Color.White
        Me.reasonCardsFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonCardsFlow.Location = New System.Drawing.Point(0, 0)
        Me.reasonCardsFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonCardsFlow.Name = "reasonCardsFlow"
        Me.reasonCardsFlow.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.reasonCardsFlow.Size = New System.Drawing.Size(806, 124)
        Me.reasonCardsFlow.TabIndex = 0
        '
        'btnNext
        '
        Me.btnNext.AccessibleName = "Next reason"
        Me.btnNext.BackColor = System.Drawing.Color.White
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNext.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNext.Image = My.Resources.Resources.rightGo24x36
        Me.btnNext.Location = New System.Drawing.Point(806, 0)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(1, 124)
        Me.btnNext.TabIndex = 2
        Me.btnNext.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnNext, "Next reason")
        Me.btnNext.UseVisualStyleBackColor = False
        Me.btnNext.Visible = False
        '
        'descriptionCard
        '
        Me.descriptionCard.AccessibleName = "Manual complimentary description"
        Me.descriptionCard.BackColor = System.Drawing.Color.White
        Me.descriptionCard.BodyBackColor = System.Drawing.Color.White
        '
        'descriptionCard.BodyPanel
        '
        Me.descriptionCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.descriptionCard.BodyPanel.Controls.Add(Me.descriptionLayout)
        Me.descriptionCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.descriptionCard.BodyPanel.Location = New System.Drawing.Point(14, 12)
        Me.descriptionCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.descriptionCard.BodyPanel.Name = "contentPanel"
        Me.descriptionCard.BodyPanel.Size = New System.Drawing.Size(806, 119)
        Me.descriptionCard.BodyPanel.TabIndex = 1
        Me.descriptionCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.descriptionCard.CardBackColor = System.Drawing.Color.White
        Me.descriptionCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.descriptionCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.descriptionCard.HeaderVisible = False
        Me.descriptionCard.Location = New System.Drawing.Point(12, 430)
        Me.descriptionCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.descriptionCard.MinimumSize = New System.Drawing.Size(680, 108)
        Me.descriptionCard.Name = "descriptionCard"
        Me.descriptionCard.Size = New System.Drawing.Size(836, 147)
        Me.descriptionCard.TabIndex = 3
        Me.descriptionCard.TabStop = False
        Me.descriptionCard.Title = ""
        Me.descriptionCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'descriptionLayout
        '
        Me.descriptionLayout.BackColor = System.Drawing.Color.White
        Me.descriptionLayout.ColumnCount = 1
        Me.descriptionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.descriptionLayout.Controls.Add(Me.lblDescriptionCaption, 0, 0)
        Me.descriptionLayout.Controls.Add(Me._lblHint, 0, 1)
        Me.descriptionLayout.Controls.Add(Me._txtDescription, 0, 2)
        Me.descriptionLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.descriptionLayout.Location = New System.Drawing.Point(0, 0)
        Me.descriptionLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.descriptionLayout.Name = "descriptionLayout"
        Me.descriptionLayout.RowCount = 3
        Me.descriptionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.descriptionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.descriptionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.descriptionLayout.Size = New System.Drawing.Size(806, 119)
        Me.descriptionLayout.TabIndex = 0
        '
        'lblDescriptionCaption
        '
        Me.lblDescriptionCaption.AutoEllipsis = True
        Me.lblDescriptionCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDescriptionCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDescriptionCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblDescriptionCaption.Location = New System.Drawing.Point(3, 0)
        Me.lblDescriptionCaption.Name = "lblDescriptionCaption"
        Me.lblDescriptionCaption.Size = New System.Drawing.Size(800, 1)
        Me.lblDescriptionCaption.TabIndex = 0
        Me.lblDescriptionCaption.Text = "Enter description when required"
        Me.lblDescriptionCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescriptionCaption.Visible = False
        '
        '_lblHint
        '
        Me._lblHint.AutoEllipsis = True
        Me._lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblHint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me._lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me._lblHint.Location = New System.Drawing.Point(3, 0)
        Me._lblHint.Name = "_lblHint"
        Me._lblHint.Size = New System.Drawing.Size(800, 1)
        Me._lblHint.TabIndex = 1
        Me._lblHint.Text = "Optional"
        Me._lblHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._lblHint.Visible = False
        '
        '_txtDescription
        '
        Me._txtDescription.AcceptsReturn = True
        Me._txtDescription.AccessibleName = "Manual reason description"
        Me._txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtDescription.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me._txtDescription.Location = New System.Drawing.Point(3, 3)
        Me._txtDescription.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me._txtDescription.Multiline = True
        Me._txtDescription.Name = "_txtDescription"
        Me._txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me._txtDescription.Size = New System.Drawing.Size(800, 116)
        Me._txtDescription.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me._txtDescription, "Manual description for the selected complimentary reason")
        '
        'buttonsPanel
        '
        Me.buttonsPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.buttonsPanel.Controls.Add(Me.btnOk)
        Me.buttonsPanel.Controls.Add(Me.btnCancel)
        Me.buttonsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonsPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.buttonsPanel.Location = New System.Drawing.Point(12, 589)
        Me.buttonsPanel.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.buttonsPanel.Name = "buttonsPanel"
        Me.buttonsPanel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.buttonsPanel.Size = New System.Drawing.Size(836, 49)
        Me.buttonsPanel.TabIndex = 4
        Me.buttonsPanel.WrapContents = False
        '
        'btnOk
        '
        Me.btnOk.AccessibleName = "Confirm complimentary reason"
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Image = My.Resources.Resources.Save
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(710, 4)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnOk.MinimumSize = New System.Drawing.Size(126, 42)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnOk.Size = New System.Drawing.Size(126, 42)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnOk, "Apply selected reason")
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel complimentary reason"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCancel.Image = My.Resources.Resources.Closeing
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(570, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(128, 42)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnCancel.Size = New System.Drawing.Size(128, 42)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancel")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frm_pos_complimentary_reason_select
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(860, 650)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(780, 600)
        Me.Name = "frm_pos_complimentary_reason_select"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Complimentary Reason"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.scopeCard.BodyPanel.ResumeLayout(False)
        Me.scopeLayout.ResumeLayout(False)
        Me.lineCard.BodyPanel.ResumeLayout(False)
        Me.lineLayout.ResumeLayout(False)
        Me.reasonCard.BodyPanel.ResumeLayout(False)
        Me.reasonNavLayout.ResumeLayout(False)
        Me.cardsViewport.ResumeLayout(False)
        Me.descriptionCard.BodyPanel.ResumeLayout(False)
        Me.descriptionLayout.ResumeLayout(False)
        Me.descriptionLayout.PerformLayout()
        Me.buttonsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents lblSelectedCounter As Label
    Friend WithEvents scopeCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents scopeLayout As TableLayoutPanel
    Friend WithEvents radSelectedItem As RadioButton
    Friend WithEvents radWholeInvoice As RadioButton
    Friend WithEvents lblScopeSummary As Label
    Friend WithEvents lineCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents lineLayout As TableLayoutPanel
    Friend WithEvents lblItemCaption As Label
    Friend WithEvents lblItemPreview As Label
    Friend WithEvents lblOriginalAmountCaption As Label
    Friend WithEvents lblOriginalAmountValue As Label
    Friend WithEvents reasonCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents reasonNavLayout As TableLayoutPanel
    Friend WithEvents btnPrevious As Button
    Friend WithEvents cardsViewport As Panel
    Friend WithEvents reasonCardsFlow As FlowLayoutPanel
    Friend WithEvents lblEmptyReasons As Label
    Friend WithEvents btnNext As Button
    Friend WithEvents descriptionCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents descriptionLayout As TableLayoutPanel
    Friend WithEvents lblDescriptionCaption As Label
    Friend WithEvents _lblHint As Label
    Friend WithEvents _txtDescription As TextBox
    Friend WithEvents buttonsPanel As FlowLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
