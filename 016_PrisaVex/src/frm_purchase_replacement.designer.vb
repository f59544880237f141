<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_purchase_replacement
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
        components = New System.ComponentModel.Container()
        ToolStrip1 = New ToolStrip()
        btnSaveDraft = New ToolStripButton()
        btnPost = New ToolStripButton()
        btnAddReceipt = New ToolStripButton()
        btnPostReceipt = New ToolStripButton()
        btnComplete = New ToolStripButton()
        btnReverse = New ToolStripButton()
        btnPrint = New ToolStripButton()
        btnWorkspaceView = New ToolStripDropDownButton()
        mnuShowReturnTab = New ToolStripMenuItem()
        mnuShowReceiveTab = New ToolStripMenuItem()
        mnuShowHistoryTab = New ToolStripMenuItem()
        mnuWorkspaceSeparator1 = New ToolStripSeparator()
        mnuCollapseDetails = New ToolStripMenuItem()
        mnuResetWorkspaceLayout = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        ToolStripSeparator2 = New ToolStripSeparator()
        btnClose = New ToolStripButton()
        btnKeyBoard = New ToolStripButton()
        projectLayoutRoot = New TableLayoutPanel()
        titleActionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        lblTitle = New Label()
        lblStatus = New Label()
        projectBodyLayout = New TableLayoutPanel()
        documentCard = New MaxBootstrapWinFormsControls.usrBsCard()
        documentScrollPanel = New Panel()
        documentFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        txtDocRef = New MaxBootstrapWinFormsControls.usrBsTextField()
        dtDocDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        dtExpectedReturn = New MaxBootstrapWinFormsControls.usrBsDateField()
        cmbLocation = New MaxBootstrapWinFormsControls.usrBsComboField()
        txtOtherRef = New MaxBootstrapWinFormsControls.usrBsTextField()
        btnSupplier = New MaxBootstrapWinFormsControls.usrBsLookupField()
        txtMobile = New MaxBootstrapWinFormsControls.usrBsTextField()
        txtReceiptRef = New MaxBootstrapWinFormsControls.usrBsTextField()
        dtReceiptDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        chkIncludeClosedHistory = New CheckBox()
        txtRemarks = New MaxBootstrapWinFormsControls.usrBsTextField()
        txtCloseReason = New MaxBootstrapWinFormsControls.usrBsTextField()
        workspaceTabs = New TabControl()
        tabReturn = New TabPage()
        tabReceive = New TabPage()
        tabHistory = New TabPage()
        returnGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        usrReturn = New UsrDocumentTransactions()
        receiveGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        usrReceive = New UsrDocumentTransactions()
        historyGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        grdSupplierHistory = New DataGridView()
        workspaceTabContextMenu = New ContextMenuStrip(components)
        mnuMoveTabLeft = New ToolStripMenuItem()
        mnuMoveTabRight = New ToolStripMenuItem()
        ToolStrip1.SuspendLayout()
        projectLayoutRoot.SuspendLayout()
        projectBodyLayout.SuspendLayout()
        documentScrollPanel.SuspendLayout()
        workspaceTabs.SuspendLayout()
        tabReturn.SuspendLayout()
        tabReceive.SuspendLayout()
        tabHistory.SuspendLayout()
        CType(grdSupplierHistory, ComponentModel.ISupportInitialize).BeginInit()
        workspaceTabContextMenu.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AccessibleName = "Purchase replacement actions"
        ToolStrip1.AutoSize = False
        ToolStrip1.BackColor = Color.White
        ToolStrip1.Dock = DockStyle.Fill
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {btnSaveDraft, btnPost, btnAddReceipt, btnPostReceipt, btnComplete, btnReverse, btnPrint, btnWorkspaceView, ToolStripSeparator1, ToolStripSeparator2, btnClose, btnKeyBoard})
        ToolStrip1.Location = New Point(12, 10)
        ToolStrip1.Margin = New Padding(0, 0, 0, 8)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(8, 4, 8, 4)
        ToolStrip1.RenderMode = ToolStripRenderMode.Professional
        ToolStrip1.Size = New Size(1256, 42)
        ToolStrip1.TabIndex = 0
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' btnSaveDraft
        ' 
        btnSaveDraft.AccessibleName = "Save purchase replacement draft"
        btnSaveDraft.AutoSize = False
        btnSaveDraft.Font = New Font("Tahoma", 9F)
        btnSaveDraft.ForeColor = Color.FromArgb(CByte(30), CByte(64), CByte(175))
        btnSaveDraft.Image = My.Resources.Resources.Save
        btnSaveDraft.ImageTransparentColor = Color.Magenta
        btnSaveDraft.Name = "btnSaveDraft"
        btnSaveDraft.Padding = New Padding(4, 0, 4, 0)
        btnSaveDraft.Size = New Size(118, 34)
        btnSaveDraft.Text = "Save Draft"
        btnSaveDraft.ToolTipText = "Save draft or receipt draft"
        ' 
        ' btnPost
        ' 
        btnPost.AccessibleName = "Post outgoing supplier replacement items"
        btnPost.AutoSize = False
        btnPost.Font = New Font("Tahoma", 9F)
        btnPost.ForeColor = Color.FromArgb(CByte(22), CByte(101), CByte(52))
        btnPost.Image = My.Resources.Resources.Save
        btnPost.ImageTransparentColor = Color.Magenta
        btnPost.Name = "btnPost"
        btnPost.Padding = New Padding(4, 0, 4, 0)
        btnPost.Size = New Size(138, 34)
        btnPost.Text = "Post Outgoing"
        btnPost.ToolTipText = "Post outgoing items and reduce stock"
        ' 
        ' btnAddReceipt
        ' 
        btnAddReceipt.AccessibleName = "Add supplier replacement receipt"
        btnAddReceipt.AutoSize = False
        btnAddReceipt.Font = New Font("Tahoma", 9F)
        btnAddReceipt.ForeColor = Color.FromArgb(CByte(7), CByte(89), CByte(133))
        btnAddReceipt.Image = My.Resources.Resources.add16x16
        btnAddReceipt.ImageTransparentColor = Color.Magenta
        btnAddReceipt.Name = "btnAddReceipt"
        btnAddReceipt.Padding = New Padding(4, 0, 4, 0)
        btnAddReceipt.Size = New Size(122, 34)
        btnAddReceipt.Text = "Add Receipt"
        btnAddReceipt.ToolTipText = "Prepare a new receipt batch"
        ' 
        ' btnPostReceipt
        ' 
        btnPostReceipt.AccessibleName = "Post supplier replacement receipt"
        btnPostReceipt.AutoSize = False
        btnPostReceipt.Font = New Font("Tahoma", 9F)
        btnPostReceipt.ForeColor = Color.FromArgb(CByte(7), CByte(89), CByte(133))
        btnPostReceipt.Image = My.Resources.Resources.Save
        btnPostReceipt.ImageTransparentColor = Color.Magenta
        btnPostReceipt.Name = "btnPostReceipt"
        btnPostReceipt.Padding = New Padding(4, 0, 4, 0)
        btnPostReceipt.Size = New Size(126, 34)
        btnPostReceipt.Text = "Post Receipt"
        btnPostReceipt.ToolTipText = "Post receipt batch and increase stock"
        ' 
        ' btnComplete
        ' 
        btnComplete.AccessibleName = "Complete supplier replacement"
        btnComplete.AutoSize = False
        btnComplete.Font = New Font("Tahoma", 9F)
        btnComplete.ForeColor = Color.FromArgb(CByte(22), CByte(101), CByte(52))
        btnComplete.Image = My.Resources.Resources.activate24
        btnComplete.ImageTransparentColor = Color.Magenta
        btnComplete.Name = "btnComplete"
        btnComplete.Padding = New Padding(4, 0, 4, 0)
        btnComplete.Size = New Size(128, 34)
        btnComplete.Text = "Complete"
        btnComplete.ToolTipText = "Complete or close replacement"
        ' 
        ' btnReverse
        ' 
        btnReverse.AccessibleName = "Reverse draft replacement"
        btnReverse.AutoSize = False
        btnReverse.Font = New Font("Tahoma", 9F)
        btnReverse.ForeColor = Color.FromArgb(CByte(153), CByte(27), CByte(27))
        btnReverse.Image = My.Resources.Resources.delete16
        btnReverse.ImageTransparentColor = Color.Magenta
        btnReverse.Name = "btnReverse"
        btnReverse.Padding = New Padding(4, 0, 4, 0)
        btnReverse.Size = New Size(98, 34)
        btnReverse.Text = "Reverse"
        btnReverse.ToolTipText = "Reverse draft replacement"
        ' 
        ' btnPrint
        ' 
        btnPrint.AccessibleName = "Print purchase replacement"
        btnPrint.AutoSize = False
        btnPrint.Font = New Font("Tahoma", 9F)
        btnPrint.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        btnPrint.Image = My.Resources.Resources.Printer
        btnPrint.ImageTransparentColor = Color.Magenta
        btnPrint.Name = "btnPrint"
        btnPrint.Padding = New Padding(4, 0, 4, 0)
        btnPrint.Size = New Size(82, 34)
        btnPrint.Text = "Print"
        btnPrint.ToolTipText = "Print purchase replacement"
        ' 
        ' btnWorkspaceView
        ' 
        btnWorkspaceView.AccessibleName = "Purchase replacement workspace view options"
        btnWorkspaceView.AutoSize = False
        btnWorkspaceView.DropDownItems.AddRange(New ToolStripItem() {mnuShowReturnTab, mnuShowReceiveTab, mnuShowHistoryTab, mnuWorkspaceSeparator1, mnuCollapseDetails, mnuResetWorkspaceLayout})
        btnWorkspaceView.Font = New Font("Tahoma", 9F)
        btnWorkspaceView.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        btnWorkspaceView.ImageTransparentColor = Color.Magenta
        btnWorkspaceView.Name = "btnWorkspaceView"
        btnWorkspaceView.Padding = New Padding(4, 0, 4, 0)
        btnWorkspaceView.Size = New Size(128, 34)
        btnWorkspaceView.Text = "Workspace"
        btnWorkspaceView.ToolTipText = "Show, hide, reorder, and reset workspace tabs"
        ' 
        ' mnuShowReturnTab
        ' 
        mnuShowReturnTab.Checked = True
        mnuShowReturnTab.CheckOnClick = True
        mnuShowReturnTab.CheckState = CheckState.Checked
        mnuShowReturnTab.Name = "mnuShowReturnTab"
        mnuShowReturnTab.Size = New Size(240, 26)
        mnuShowReturnTab.Text = "Items Sent To Supplier"
        ' 
        ' mnuShowReceiveTab
        ' 
        mnuShowReceiveTab.Checked = True
        mnuShowReceiveTab.CheckOnClick = True
        mnuShowReceiveTab.CheckState = CheckState.Checked
        mnuShowReceiveTab.Name = "mnuShowReceiveTab"
        mnuShowReceiveTab.Size = New Size(240, 26)
        mnuShowReceiveTab.Text = "Replacement Receipts"
        ' 
        ' mnuShowHistoryTab
        ' 
        mnuShowHistoryTab.Checked = True
        mnuShowHistoryTab.CheckOnClick = True
        mnuShowHistoryTab.CheckState = CheckState.Checked
        mnuShowHistoryTab.Name = "mnuShowHistoryTab"
        mnuShowHistoryTab.Size = New Size(240, 26)
        mnuShowHistoryTab.Text = "Supplier History"
        ' 
        ' mnuWorkspaceSeparator1
        ' 
        mnuWorkspaceSeparator1.Name = "mnuWorkspaceSeparator1"
        mnuWorkspaceSeparator1.Size = New Size(237, 6)
        ' 
        ' mnuCollapseDetails
        ' 
        mnuCollapseDetails.CheckOnClick = True
        mnuCollapseDetails.Name = "mnuCollapseDetails"
        mnuCollapseDetails.Size = New Size(240, 26)
        mnuCollapseDetails.Text = "Collapse Document Details"
        ' 
        ' mnuResetWorkspaceLayout
        ' 
        mnuResetWorkspaceLayout.Name = "mnuResetWorkspaceLayout"
        mnuResetWorkspaceLayout.Size = New Size(240, 26)
        mnuResetWorkspaceLayout.Text = "Reset Workspace Layout"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 34)
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 34)
        ' 
        ' btnClose
        ' 
        btnClose.AccessibleName = "Close purchase replacement"
        btnClose.Alignment = ToolStripItemAlignment.Right
        btnClose.AutoSize = False
        btnClose.Font = New Font("Tahoma", 9F)
        btnClose.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        btnClose.Image = My.Resources.Resources.Closeing
        btnClose.ImageTransparentColor = Color.Magenta
        btnClose.Name = "btnClose"
        btnClose.Padding = New Padding(4, 0, 4, 0)
        btnClose.Size = New Size(92, 34)
        btnClose.Text = "Close"
        btnClose.ToolTipText = "Close purchase replacement"
        ' 
        ' btnKeyBoard
        ' 
        btnKeyBoard.AccessibleName = "Open on-screen keyboard"
        btnKeyBoard.Alignment = ToolStripItemAlignment.Right
        btnKeyBoard.AutoSize = False
        btnKeyBoard.Font = New Font("Tahoma", 9F)
        btnKeyBoard.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        btnKeyBoard.Image = My.Resources.Resources.Keyboard24
        btnKeyBoard.ImageTransparentColor = Color.Magenta
        btnKeyBoard.Name = "btnKeyBoard"
        btnKeyBoard.Padding = New Padding(4, 0, 4, 0)
        btnKeyBoard.Size = New Size(112, 34)
        btnKeyBoard.Text = "Keyboard"
        btnKeyBoard.ToolTipText = "Open on-screen keyboard"
        ' 
        ' projectLayoutRoot
        ' 
        projectLayoutRoot.BackColor = Color.FromArgb(CByte(244), CByte(247), CByte(251))
        projectLayoutRoot.ColumnCount = 1
        projectLayoutRoot.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        projectLayoutRoot.Controls.Add(ToolStrip1, 0, 0)
        projectLayoutRoot.Controls.Add(titleActionBar, 0, 1)
        projectLayoutRoot.Controls.Add(projectBodyLayout, 0, 2)
        projectLayoutRoot.Dock = DockStyle.Fill
        projectLayoutRoot.Location = New Point(0, 0)
        projectLayoutRoot.Margin = New Padding(0)
        projectLayoutRoot.Name = "projectLayoutRoot"
        projectLayoutRoot.Padding = New Padding(12, 10, 12, 12)
        projectLayoutRoot.RowCount = 3
        projectLayoutRoot.RowStyles.Add(New RowStyle(SizeType.Absolute, 50F))
        projectLayoutRoot.RowStyles.Add(New RowStyle(SizeType.Absolute, 56F))
        projectLayoutRoot.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        projectLayoutRoot.Size = New Size(1280, 840)
        projectLayoutRoot.TabIndex = 0
        ' 
        ' titleActionBar
        ' 
        titleActionBar.BackColor = Color.Transparent
        titleActionBar.Dock = DockStyle.Fill
        titleActionBar.Font = New Font("Tahoma", 9F)
        titleActionBar.Location = New Point(12, 60)
        titleActionBar.Margin = New Padding(0, 0, 0, 8)
        titleActionBar.Name = "titleActionBar"
        titleActionBar.Size = New Size(1256, 48)
        titleActionBar.TabIndex = 1
        titleActionBar.LeftPanel.Controls.Add(lblTitle)
        titleActionBar.RightPanel.Controls.Add(lblStatus)
        ' 
        ' lblTitle
        ' 
        lblTitle.AutoEllipsis = True
        lblTitle.AutoSize = True
        lblTitle.Font = New Font("Tahoma", 16F, FontStyle.Bold)
        lblTitle.ForeColor = Color.FromArgb(CByte(17), CByte(24), CByte(39))
        lblTitle.Location = New Point(3, 9)
        lblTitle.Margin = New Padding(3, 9, 3, 0)
        lblTitle.MinimumSize = New Size(320, 32)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New Size(320, 32)
        lblTitle.TabIndex = 0
        lblTitle.Text = "Purchase Replacement"
        ' 
        ' lblStatus
        ' 
        lblStatus.BackColor = Color.FromArgb(CByte(219), CByte(234), CByte(254))
        lblStatus.BorderStyle = BorderStyle.FixedSingle
        lblStatus.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        lblStatus.ForeColor = Color.FromArgb(CByte(30), CByte(64), CByte(175))
        lblStatus.Location = New Point(117, 9)
        lblStatus.Margin = New Padding(3, 9, 3, 0)
        lblStatus.Name = "lblStatus"
        lblStatus.Padding = New Padding(8, 0, 8, 0)
        lblStatus.Size = New Size(180, 28)
        lblStatus.TabIndex = 1
        lblStatus.Text = "Draft"
        lblStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' projectBodyLayout
        ' 
        projectBodyLayout.ColumnCount = 1
        projectBodyLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        projectBodyLayout.Controls.Add(documentCard, 0, 0)
        projectBodyLayout.Controls.Add(workspaceTabs, 0, 1)
        projectBodyLayout.Dock = DockStyle.Fill
        projectBodyLayout.Location = New Point(12, 116)
        projectBodyLayout.Margin = New Padding(0)
        projectBodyLayout.Name = "projectBodyLayout"
        projectBodyLayout.RowCount = 2
        projectBodyLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 250F))
        projectBodyLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        projectBodyLayout.Size = New Size(1256, 712)
        projectBodyLayout.TabIndex = 2
        ' 
        ' documentCard
        ' 
        documentCard.BackColor = Color.White
        documentCard.BorderStyle = BorderStyle.FixedSingle
        documentCard.Dock = DockStyle.Fill
        documentCard.Font = New Font("Tahoma", 9F)
        documentCard.Location = New Point(0, 0)
        documentCard.Margin = New Padding(0, 0, 0, 10)
        documentCard.Name = "documentCard"
        documentCard.Size = New Size(1256, 240)
        documentCard.TabIndex = 0
        documentCard.Title = "Document details"
        ' 
        ' documentCard.BodyPanel
        ' 
        documentCard.BodyPanel.Controls.Add(documentScrollPanel)
        ' 
        ' documentScrollPanel
        ' 
        documentScrollPanel.AutoScroll = True
        documentScrollPanel.AutoScrollMinSize = New Size(1000, 232)
        documentScrollPanel.BackColor = Color.White
        documentScrollPanel.Controls.Add(documentFieldsGrid)
        documentScrollPanel.Dock = DockStyle.Fill
        documentScrollPanel.Location = New Point(0, 0)
        documentScrollPanel.Margin = New Padding(0)
        documentScrollPanel.Name = "documentScrollPanel"
        documentScrollPanel.Size = New Size(1226, 182)
        documentScrollPanel.TabIndex = 0
        ' 
        ' documentFieldsGrid
        ' 
        documentFieldsGrid.BackColor = Color.White
        documentFieldsGrid.Dock = DockStyle.Fill
        documentFieldsGrid.Font = New Font("Tahoma", 9F)
        documentFieldsGrid.Location = New Point(0, 0)
        documentFieldsGrid.Margin = New Padding(0)
        documentFieldsGrid.MinimumSize = New Size(1000, 232)
        documentFieldsGrid.Name = "documentFieldsGrid"
        documentFieldsGrid.Size = New Size(1226, 182)
        documentFieldsGrid.TabIndex = 0
        ' 
        ' documentFieldsGrid.GridPanel
        ' 
        documentFieldsGrid.GridPanel.RowCount = 4
        documentFieldsGrid.GridPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58F))
        documentFieldsGrid.GridPanel.Controls.Add(txtDocRef, 0, 0)
        documentFieldsGrid.GridPanel.Controls.Add(dtDocDate, 2, 0)
        documentFieldsGrid.GridPanel.Controls.Add(dtExpectedReturn, 4, 0)
        documentFieldsGrid.GridPanel.Controls.Add(cmbLocation, 6, 0)
        documentFieldsGrid.GridPanel.Controls.Add(txtOtherRef, 9, 0)
        documentFieldsGrid.GridPanel.Controls.Add(btnSupplier, 0, 1)
        documentFieldsGrid.GridPanel.Controls.Add(txtMobile, 6, 1)
        documentFieldsGrid.GridPanel.Controls.Add(txtReceiptRef, 9, 1)
        documentFieldsGrid.GridPanel.Controls.Add(dtReceiptDate, 0, 2)
        documentFieldsGrid.GridPanel.Controls.Add(chkIncludeClosedHistory, 3, 2)
        documentFieldsGrid.GridPanel.Controls.Add(txtRemarks, 6, 2)
        documentFieldsGrid.GridPanel.Controls.Add(txtCloseReason, 0, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtDocRef, 2)
        documentFieldsGrid.GridPanel.SetColumnSpan(dtDocDate, 2)
        documentFieldsGrid.GridPanel.SetColumnSpan(dtExpectedReturn, 2)
        documentFieldsGrid.GridPanel.SetColumnSpan(cmbLocation, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtOtherRef, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(btnSupplier, 6)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtMobile, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtReceiptRef, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(dtReceiptDate, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(chkIncludeClosedHistory, 3)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtRemarks, 6)
        documentFieldsGrid.GridPanel.SetColumnSpan(txtCloseReason, 12)
        ' 
        ' txtDocRef
        ' 
        txtDocRef.AccessibleName = "Document reference"
        txtDocRef.BackColor = Color.White
        txtDocRef.Caption = "Doc Ref"
        txtDocRef.Dock = DockStyle.Fill
        txtDocRef.Font = New Font("Tahoma", 9F)
        txtDocRef.Location = New Point(3, 3)
        txtDocRef.Multiline = False
        txtDocRef.Name = "txtDocRef"
        txtDocRef.ReadOnly = True
        txtDocRef.ScrollBars = ScrollBars.None
        txtDocRef.Size = New Size(198, 52)
        txtDocRef.TabIndex = 0
        txtDocRef.TextAlign = HorizontalAlignment.Left
        ' 
        ' dtDocDate
        ' 
        dtDocDate.AccessibleName = "Document date"
        dtDocDate.BackColor = Color.White
        dtDocDate.Caption = "Date"
        dtDocDate.Dock = DockStyle.Fill
        dtDocDate.Font = New Font("Tahoma", 9F)
        dtDocDate.Format = DateTimePickerFormat.[Short]
        dtDocDate.Location = New Point(207, 3)
        dtDocDate.Name = "dtDocDate"
        dtDocDate.Size = New Size(198, 52)
        dtDocDate.TabIndex = 1
        dtDocDate.Value = New Date(2026, 5, 21, 0, 0, 0, 0)
        ' 
        ' dtExpectedReturn
        ' 
        dtExpectedReturn.AccessibleName = "Expected return date"
        dtExpectedReturn.BackColor = Color.White
        dtExpectedReturn.Caption = "Expected Return"
        dtExpectedReturn.Dock = DockStyle.Fill
        dtExpectedReturn.Font = New Font("Tahoma", 9F)
        dtExpectedReturn.Format = DateTimePickerFormat.[Short]
        dtExpectedReturn.Location = New Point(411, 3)
        dtExpectedReturn.Name = "dtExpectedReturn"
        dtExpectedReturn.Size = New Size(198, 52)
        dtExpectedReturn.TabIndex = 2
        dtExpectedReturn.Value = New Date(2026, 5, 28, 0, 0, 0, 0)
        ' 
        ' cmbLocation
        ' 
        cmbLocation.AccessibleName = "Inventory location"
        cmbLocation.BackColor = Color.White
        cmbLocation.Caption = "Inventory"
        cmbLocation.DataSource = Nothing
        cmbLocation.DisplayMember = ""
        cmbLocation.Dock = DockStyle.Fill
        cmbLocation.DropDownStyle = ComboBoxStyle.DropDownList
        cmbLocation.Font = New Font("Tahoma", 9F)
        cmbLocation.FormattingEnabled = True
        cmbLocation.Location = New Point(615, 3)
        cmbLocation.Name = "cmbLocation"
        cmbLocation.SelectedValue = Nothing
        cmbLocation.Size = New Size(300, 52)
        cmbLocation.TabIndex = 3
        cmbLocation.ValueMember = ""
        ' 
        ' txtOtherRef
        ' 
        txtOtherRef.AccessibleName = "Other reference"
        txtOtherRef.BackColor = Color.White
        txtOtherRef.Caption = "Other Ref"
        txtOtherRef.Dock = DockStyle.Fill
        txtOtherRef.Font = New Font("Tahoma", 9F)
        txtOtherRef.Location = New Point(921, 3)
        txtOtherRef.Multiline = False
        txtOtherRef.Name = "txtOtherRef"
        txtOtherRef.ReadOnly = False
        txtOtherRef.ScrollBars = ScrollBars.None
        txtOtherRef.Size = New Size(302, 52)
        txtOtherRef.TabIndex = 4
        txtOtherRef.TextAlign = HorizontalAlignment.Left
        ' 
        ' btnSupplier
        ' 
        btnSupplier.AccessibleName = "Find supplier"
        btnSupplier.BackColor = Color.White
        btnSupplier.ButtonText = "Search"
        btnSupplier.Caption = "Supplier"
        btnSupplier.CodeText = ""
        btnSupplier.Dock = DockStyle.Fill
        btnSupplier.Font = New Font("Tahoma", 9F)
        btnSupplier.Location = New Point(3, 61)
        btnSupplier.Name = "btnSupplier"
        btnSupplier.NameText = ""
        btnSupplier.ReadOnly = False
        btnSupplier.Size = New Size(606, 52)
        btnSupplier.TabIndex = 5
        ' 
        ' txtMobile
        ' 
        txtMobile.AccessibleName = "Supplier mobile"
        txtMobile.BackColor = Color.White
        txtMobile.Caption = "Mobile"
        txtMobile.Dock = DockStyle.Fill
        txtMobile.Font = New Font("Tahoma", 9F)
        txtMobile.Location = New Point(615, 61)
        txtMobile.Multiline = False
        txtMobile.Name = "txtMobile"
        txtMobile.ReadOnly = False
        txtMobile.ScrollBars = ScrollBars.None
        txtMobile.Size = New Size(300, 52)
        txtMobile.TabIndex = 6
        txtMobile.TextAlign = HorizontalAlignment.Left
        ' 
        ' txtReceiptRef
        ' 
        txtReceiptRef.AccessibleName = "Receipt reference"
        txtReceiptRef.BackColor = Color.White
        txtReceiptRef.Caption = "Receipt Ref"
        txtReceiptRef.Dock = DockStyle.Fill
        txtReceiptRef.Font = New Font("Tahoma", 9F)
        txtReceiptRef.Location = New Point(921, 61)
        txtReceiptRef.Multiline = False
        txtReceiptRef.Name = "txtReceiptRef"
        txtReceiptRef.ReadOnly = False
        txtReceiptRef.ScrollBars = ScrollBars.None
        txtReceiptRef.Size = New Size(302, 52)
        txtReceiptRef.TabIndex = 7
        txtReceiptRef.TextAlign = HorizontalAlignment.Left
        ' 
        ' dtReceiptDate
        ' 
        dtReceiptDate.AccessibleName = "Receipt date"
        dtReceiptDate.BackColor = Color.White
        dtReceiptDate.Caption = "Receipt Date"
        dtReceiptDate.Dock = DockStyle.Fill
        dtReceiptDate.Font = New Font("Tahoma", 9F)
        dtReceiptDate.Format = DateTimePickerFormat.[Short]
        dtReceiptDate.Location = New Point(3, 119)
        dtReceiptDate.Name = "dtReceiptDate"
        dtReceiptDate.Size = New Size(300, 52)
        dtReceiptDate.TabIndex = 8
        dtReceiptDate.Value = New Date(2026, 5, 21, 0, 0, 0, 0)
        ' 
        ' chkIncludeClosedHistory
        ' 
        chkIncludeClosedHistory.AccessibleName = "Include closed supplier replacement history"
        chkIncludeClosedHistory.AutoSize = True
        chkIncludeClosedHistory.Dock = DockStyle.Fill
        chkIncludeClosedHistory.Font = New Font("Tahoma", 9F)
        chkIncludeClosedHistory.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        chkIncludeClosedHistory.Location = New Point(309, 119)
        chkIncludeClosedHistory.Name = "chkIncludeClosedHistory"
        chkIncludeClosedHistory.Padding = New Padding(6, 18, 6, 0)
        chkIncludeClosedHistory.Size = New Size(300, 52)
        chkIncludeClosedHistory.TabIndex = 9
        chkIncludeClosedHistory.Text = "Include closed history"
        chkIncludeClosedHistory.UseVisualStyleBackColor = True
        ' 
        ' txtRemarks
        ' 
        txtRemarks.AccessibleName = "Remarks"
        txtRemarks.BackColor = Color.White
        txtRemarks.Caption = "Remarks"
        txtRemarks.Dock = DockStyle.Fill
        txtRemarks.Font = New Font("Tahoma", 9F)
        txtRemarks.Location = New Point(615, 119)
        txtRemarks.Multiline = False
        txtRemarks.Name = "txtRemarks"
        txtRemarks.ReadOnly = False
        txtRemarks.ScrollBars = ScrollBars.None
        txtRemarks.Size = New Size(608, 52)
        txtRemarks.TabIndex = 10
        txtRemarks.TextAlign = HorizontalAlignment.Left
        ' 
        ' txtCloseReason
        ' 
        txtCloseReason.AccessibleName = "Close reason"
        txtCloseReason.BackColor = Color.White
        txtCloseReason.Caption = "Close Reason / Approval Note"
        txtCloseReason.Dock = DockStyle.Fill
        txtCloseReason.Font = New Font("Tahoma", 9F)
        txtCloseReason.Location = New Point(3, 177)
        txtCloseReason.Multiline = False
        txtCloseReason.Name = "txtCloseReason"
        txtCloseReason.ReadOnly = False
        txtCloseReason.ScrollBars = ScrollBars.None
        txtCloseReason.Size = New Size(1220, 52)
        txtCloseReason.TabIndex = 11
        txtCloseReason.TextAlign = HorizontalAlignment.Left
        ' 
        ' workspaceTabs
        ' 
        workspaceTabs.AllowDrop = True
        workspaceTabs.Controls.Add(tabReturn)
        workspaceTabs.Controls.Add(tabReceive)
        workspaceTabs.Controls.Add(tabHistory)
        workspaceTabs.ContextMenuStrip = workspaceTabContextMenu
        workspaceTabs.Dock = DockStyle.Fill
        workspaceTabs.Font = New Font("Tahoma", 9F)
        workspaceTabs.HotTrack = True
        workspaceTabs.Location = New Point(0, 250)
        workspaceTabs.Margin = New Padding(0)
        workspaceTabs.Name = "workspaceTabs"
        workspaceTabs.Padding = New Point(18, 6)
        workspaceTabs.SelectedIndex = 0
        workspaceTabs.Size = New Size(1256, 462)
        workspaceTabs.TabIndex = 1
        ' 
        ' tabReturn
        ' 
        tabReturn.BackColor = Color.White
        tabReturn.Controls.Add(returnGridCard)
        tabReturn.Location = New Point(4, 28)
        tabReturn.Margin = New Padding(0)
        tabReturn.Name = "tabReturn"
        tabReturn.Padding = New Padding(8)
        tabReturn.Size = New Size(1248, 430)
        tabReturn.TabIndex = 0
        tabReturn.Tag = "return"
        tabReturn.Text = "Items Sent"
        ' 
        ' tabReceive
        ' 
        tabReceive.BackColor = Color.White
        tabReceive.Controls.Add(receiveGridCard)
        tabReceive.Location = New Point(4, 28)
        tabReceive.Margin = New Padding(0)
        tabReceive.Name = "tabReceive"
        tabReceive.Padding = New Padding(8)
        tabReceive.Size = New Size(1248, 430)
        tabReceive.TabIndex = 1
        tabReceive.Tag = "receive"
        tabReceive.Text = "Replacement Receipts"
        ' 
        ' tabHistory
        ' 
        tabHistory.BackColor = Color.White
        tabHistory.Controls.Add(historyGridCard)
        tabHistory.Location = New Point(4, 28)
        tabHistory.Margin = New Padding(0)
        tabHistory.Name = "tabHistory"
        tabHistory.Padding = New Padding(8)
        tabHistory.Size = New Size(1248, 430)
        tabHistory.TabIndex = 2
        tabHistory.Tag = "history"
        tabHistory.Text = "Supplier History"
        ' 
        ' returnGridCard
        ' 
        returnGridCard.BackColor = Color.White
        returnGridCard.BorderStyle = BorderStyle.FixedSingle
        returnGridCard.Dock = DockStyle.Fill
        returnGridCard.Font = New Font("Tahoma", 9F)
        returnGridCard.Location = New Point(0, 0)
        returnGridCard.Margin = New Padding(0)
        returnGridCard.Name = "returnGridCard"
        returnGridCard.Size = New Size(1232, 414)
        returnGridCard.SummaryText = "Qty: 0"
        returnGridCard.TabIndex = 0
        returnGridCard.Title = "Items Sent To Supplier"
        ' 
        ' returnGridCard.BodyPanel
        ' 
        returnGridCard.BodyPanel.Controls.Add(usrReturn)
        ' 
        ' usrReturn
        ' 
        usrReturn.BackColor = Color.White
        usrReturn.Dock = DockStyle.Fill
        usrReturn.DocumentMaster = Nothing
        usrReturn.Location = New Point(0, 0)
        usrReturn.Margin = New Padding(0)
        usrReturn.Name = "usrReturn"
        usrReturn.purchaseexpireiteminfo = False
        usrReturn.salesexpireiteminfo = False
        usrReturn.selectedBranchCode = Nothing
        usrReturn.selectedInventoryCode = Nothing
        usrReturn.selectedPriceList = Nothing
        usrReturn.Size = New Size(1252, 107)
        usrReturn.TabIndex = 12
        usrReturn.UseAlternatingRowStyle = True
        usrReturn.UseReadOnlyColumnBackColor = True
        ' 
        ' receiveGridCard
        ' 
        receiveGridCard.BackColor = Color.White
        receiveGridCard.BorderStyle = BorderStyle.FixedSingle
        receiveGridCard.Dock = DockStyle.Fill
        receiveGridCard.Font = New Font("Tahoma", 9F)
        receiveGridCard.Location = New Point(0, 0)
        receiveGridCard.Margin = New Padding(0)
        receiveGridCard.Name = "receiveGridCard"
        receiveGridCard.Size = New Size(1232, 414)
        receiveGridCard.SummaryText = "Qty: 0"
        receiveGridCard.TabIndex = 0
        receiveGridCard.Title = "Replacement Receipts"
        ' 
        ' receiveGridCard.BodyPanel
        ' 
        receiveGridCard.BodyPanel.Controls.Add(usrReceive)
        ' 
        ' usrReceive
        ' 
        usrReceive.BackColor = Color.White
        usrReceive.Dock = DockStyle.Fill
        usrReceive.DocumentMaster = Nothing
        usrReceive.Location = New Point(0, 0)
        usrReceive.Margin = New Padding(0)
        usrReceive.Name = "usrReceive"
        usrReceive.purchaseexpireiteminfo = False
        usrReceive.salesexpireiteminfo = False
        usrReceive.selectedBranchCode = Nothing
        usrReceive.selectedInventoryCode = Nothing
        usrReceive.selectedPriceList = Nothing
        usrReceive.Size = New Size(1252, 100)
        usrReceive.TabIndex = 13
        usrReceive.UseAlternatingRowStyle = True
        usrReceive.UseReadOnlyColumnBackColor = True
        ' 
        ' historyGridCard
        ' 
        historyGridCard.BackColor = Color.White
        historyGridCard.BorderStyle = BorderStyle.FixedSingle
        historyGridCard.Dock = DockStyle.Fill
        historyGridCard.Font = New Font("Tahoma", 9F)
        historyGridCard.Location = New Point(0, 0)
        historyGridCard.Margin = New Padding(0)
        historyGridCard.Name = "historyGridCard"
        historyGridCard.Size = New Size(1232, 414)
        historyGridCard.SummaryText = "Choose supplier"
        historyGridCard.TabIndex = 2
        historyGridCard.Title = "Supplier Previous Taken Quantities"
        ' 
        ' historyGridCard.BodyPanel
        ' 
        historyGridCard.BodyPanel.Controls.Add(grdSupplierHistory)
        ' 
        ' grdSupplierHistory
        ' 
        grdSupplierHistory.AllowUserToAddRows = False
        grdSupplierHistory.AllowUserToDeleteRows = False
        grdSupplierHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdSupplierHistory.BackgroundColor = Color.White
        grdSupplierHistory.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grdSupplierHistory.Dock = DockStyle.Fill
        grdSupplierHistory.Location = New Point(0, 0)
        grdSupplierHistory.Margin = New Padding(0)
        grdSupplierHistory.Name = "grdSupplierHistory"
        grdSupplierHistory.ReadOnly = True
        grdSupplierHistory.RowHeadersVisible = False
        grdSupplierHistory.RowHeadersWidth = 51
        grdSupplierHistory.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdSupplierHistory.Size = New Size(1252, 99)
        grdSupplierHistory.TabIndex = 14
        ' 
        ' workspaceTabContextMenu
        ' 
        workspaceTabContextMenu.ImageScalingSize = New Size(20, 20)
        workspaceTabContextMenu.Items.AddRange(New ToolStripItem() {mnuMoveTabLeft, mnuMoveTabRight})
        workspaceTabContextMenu.Name = "workspaceTabContextMenu"
        workspaceTabContextMenu.Size = New Size(165, 56)
        ' 
        ' mnuMoveTabLeft
        ' 
        mnuMoveTabLeft.Name = "mnuMoveTabLeft"
        mnuMoveTabLeft.Size = New Size(164, 26)
        mnuMoveTabLeft.Text = "Move Left"
        ' 
        ' mnuMoveTabRight
        ' 
        mnuMoveTabRight.Name = "mnuMoveTabRight"
        mnuMoveTabRight.Size = New Size(164, 26)
        mnuMoveTabRight.Text = "Move Right"
        ' 
        ' frm_purchase_replacement
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.FromArgb(CByte(244), CByte(247), CByte(251))
        ClientSize = New Size(1280, 840)
        Controls.Add(projectLayoutRoot)
        Font = New Font("Tahoma", 9F)
        KeyPreview = True
        Margin = New Padding(3, 2, 3, 2)
        MinimumSize = New Size(1024, 768)
        Name = "frm_purchase_replacement"
        StartPosition = FormStartPosition.CenterParent
        Text = "Purchase Replacement"
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        projectLayoutRoot.ResumeLayout(False)
        projectBodyLayout.ResumeLayout(False)
        documentScrollPanel.ResumeLayout(False)
        workspaceTabs.ResumeLayout(False)
        tabReturn.ResumeLayout(False)
        tabReceive.ResumeLayout(False)
        tabHistory.ResumeLayout(False)
        CType(grdSupplierHistory, ComponentModel.ISupportInitialize).EndInit()
        workspaceTabContextMenu.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSaveDraft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPost As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPostReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnComplete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReverse As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWorkspaceView As ToolStripDropDownButton
    Friend WithEvents mnuShowReturnTab As ToolStripMenuItem
    Friend WithEvents mnuShowReceiveTab As ToolStripMenuItem
    Friend WithEvents mnuShowHistoryTab As ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSeparator1 As ToolStripSeparator
    Friend WithEvents mnuCollapseDetails As ToolStripMenuItem
    Friend WithEvents mnuResetWorkspaceLayout As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnKeyBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents projectLayoutRoot As TableLayoutPanel
    Friend WithEvents titleActionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents projectBodyLayout As TableLayoutPanel
    Friend WithEvents documentCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents documentScrollPanel As Panel
    Friend WithEvents documentFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents txtDocRef As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents dtDocDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents dtExpectedReturn As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents cmbLocation As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents txtOtherRef As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents btnSupplier As MaxBootstrapWinFormsControls.usrBsLookupField
    Friend WithEvents txtMobile As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtReceiptRef As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents dtReceiptDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents chkIncludeClosedHistory As CheckBox
    Friend WithEvents txtRemarks As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtCloseReason As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents workspaceTabs As System.Windows.Forms.TabControl
    Friend WithEvents tabReturn As System.Windows.Forms.TabPage
    Friend WithEvents tabReceive As System.Windows.Forms.TabPage
    Friend WithEvents tabHistory As System.Windows.Forms.TabPage
    Friend WithEvents returnGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents usrReturn As UsrDocumentTransactions
    Friend WithEvents receiveGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents usrReceive As UsrDocumentTransactions
    Friend WithEvents historyGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents grdSupplierHistory As System.Windows.Forms.DataGridView
    Friend WithEvents workspaceTabContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMoveTabLeft As ToolStripMenuItem
    Friend WithEvents mnuMoveTabRight As ToolStripMenuItem
End Class
