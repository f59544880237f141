<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemMaster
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("APPETIZERS")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("DRINKS")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MIXED_GRILLS")
        Me.projectLayoutRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnItemTypeDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnImport = New System.Windows.Forms.ToolStripButton()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.projectSearchLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.projectCategoryLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.projectCategoryHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.projectCategoryTitle = New System.Windows.Forms.Label()
        Me.projectCategoryTreeHost = New System.Windows.Forms.Panel()
        Me.projectCategoryTreeSurface = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.InventoryItemListViewer1 = New PrisaVex.InventoryItemListViewer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.projectFooterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.projectCategoryActions = New System.Windows.Forms.TableLayoutPanel()
        Me.projectCategoryPrimaryActions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCategoryDeleteGroup = New System.Windows.Forms.Button()
        Me.btnCategoryAddGroup = New System.Windows.Forms.Button()
        Me.btnCategoryAddSubGroup = New System.Windows.Forms.Button()
        Me.btnCategoryEditGroup = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.projectLayoutRoot.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.projectSearchLayout.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.projectCategoryLayout.SuspendLayout()
        Me.projectCategoryHeader.SuspendLayout()
        Me.projectCategoryTreeHost.SuspendLayout()
        Me.projectCategoryTreeSurface.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.projectFooterLayout.SuspendLayout()
        Me.projectCategoryActions.SuspendLayout()
        Me.projectCategoryPrimaryActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'projectLayoutRoot
        '
        Me.projectLayoutRoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.projectLayoutRoot.ColumnCount = 1
        Me.projectLayoutRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.projectLayoutRoot.Controls.Add(Me.Panel1, 0, 1)
        Me.projectLayoutRoot.Controls.Add(Me.SplitContainer1, 0, 2)
        Me.projectLayoutRoot.Controls.Add(Me.Panel4, 0, 3)
        Me.projectLayoutRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectLayoutRoot.Location = New System.Drawing.Point(0, 0)
        Me.projectLayoutRoot.Name = "projectLayoutRoot"
        Me.projectLayoutRoot.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.projectLayoutRoot.RowCount = 4
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.projectLayoutRoot.Size = New System.Drawing.Size(1104, 646)
        Me.projectLayoutRoot.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Item master actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnItemTypeDropDown, Me.btnImport, Me.btnExport})
        Me.ToolStrip1.Location = New System.Drawing.Point(10, 8)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 3, 8, 3)
        Me.ToolStrip1.Size = New System.Drawing.Size(1084, 38)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnItemTypeDropDown
        '
        Me.btnItemTypeDropDown.AccessibleName = "Create new item"
        Me.btnItemTypeDropDown.AutoToolTip = False
        Me.btnItemTypeDropDown.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnItemTypeDropDown.Image = My.Resources.Resources.add16x16
        Me.btnItemTypeDropDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItemTypeDropDown.Name = "btnItemTypeDropDown"
        Me.btnItemTypeDropDown.Size = New System.Drawing.Size(69, 29)
        Me.btnItemTypeDropDown.Text = "New"
        Me.btnItemTypeDropDown.ToolTipText = "Create a new inventory item"
        '
        'btnImport
        '
        Me.btnImport.AccessibleName = "Import items"
        Me.btnImport.Image = My.Resources.Resources.download_icon_copy
        Me.btnImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(99, 29)
        Me.btnImport.Text = "Import Items"
        Me.btnImport.ToolTipText = "Import items"
        '
        'btnExport
        '
        Me.btnExport.AccessibleName = "Export items"
        Me.btnExport.Image = My.Resources.Resources.downloadIcon32x32
        Me.btnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(96, 29)
        Me.btnExport.Text = "Export Items"
        Me.btnExport.ToolTipText = "Export items"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Panel1.Controls.Add(Me.projectSearchLayout)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(10, 52)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(12, 9, 12, 9)
        Me.Panel1.Size = New System.Drawing.Size(1084, 54)
        Me.Panel1.TabIndex = 1
        '
        'projectSearchLayout
        '
        Me.projectSearchLayout.ColumnCount = 3
        Me.projectSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.projectSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.projectSearchLayout.Controls.Add(Me.Label1, 0, 0)
        Me.projectSearchLayout.Controls.Add(Me.txtSearch, 1, 0)
        Me.projectSearchLayout.Controls.Add(Me.btnSearch, 2, 0)
        Me.projectSearchLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectSearchLayout.Location = New System.Drawing.Point(12, 9)
        Me.projectSearchLayout.Name = "projectSearchLayout"
        Me.projectSearchLayout.RowCount = 1
        Me.projectSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectSearchLayout.Size = New System.Drawing.Size(1060, 36)
        Me.projectSearchLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Find Item"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.AccessibleName = "Find item"
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtSearch.Location = New System.Drawing.Point(88, 4)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(0, 4, 10, 4)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(836, 29)
        Me.txtSearch.TabIndex = 1
        '
        'btnSearch
        '
        Me.btnSearch.AccessibleName = "Find item"
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSearch.Image = My.Resources.Resources.find16x16
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSearch.Location = New System.Drawing.Point(937, 0)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(123, 36)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "Find"
        Me.btnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AccessibleName = "Item categories and item list"
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(10, 114)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1MinSize = 300
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlGrid)
        Me.SplitContainer1.Panel2MinSize = 520
        Me.SplitContainer1.Size = New System.Drawing.Size(1084, 460)
        Me.SplitContainer1.SplitterDistance = 300
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Panel2.Controls.Add(Me.projectCategoryLayout)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(300, 460)
        Me.Panel2.TabIndex = 0
        '
        'projectCategoryLayout
        '
        Me.projectCategoryLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.projectCategoryLayout.ColumnCount = 1
        Me.projectCategoryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryLayout.Controls.Add(Me.projectCategoryHeader, 0, 0)
        Me.projectCategoryLayout.Controls.Add(Me.projectCategoryTreeHost, 0, 1)
        Me.projectCategoryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryLayout.Location = New System.Drawing.Point(0, 0)
        Me.projectCategoryLayout.Name = "projectCategoryLayout"
        Me.projectCategoryLayout.Padding = New System.Windows.Forms.Padding(4)
        Me.projectCategoryLayout.RowCount = 2
        Me.projectCategoryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.projectCategoryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.projectCategoryLayout.Size = New System.Drawing.Size(300, 460)
        Me.projectCategoryLayout.TabIndex = 0
        '
        'projectCategoryHeader
        '
        Me.projectCategoryHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.projectCategoryHeader.ColumnCount = 1
        Me.projectCategoryHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryHeader.Controls.Add(Me.projectCategoryTitle, 0, 0)
        Me.projectCategoryHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryHeader.Location = New System.Drawing.Point(4, 4)
        Me.projectCategoryHeader.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.projectCategoryHeader.Name = "projectCategoryHeader"
        Me.projectCategoryHeader.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.projectCategoryHeader.RowCount = 1
        Me.projectCategoryHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.projectCategoryHeader.Size = New System.Drawing.Size(292, 41)
        Me.projectCategoryHeader.TabIndex = 0
        '
        'projectCategoryTitle
        '
        Me.projectCategoryTitle.AccessibleName = "Category panel title"
        Me.projectCategoryTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Bold)
        Me.projectCategoryTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.projectCategoryTitle.Location = New System.Drawing.Point(12, 8)
        Me.projectCategoryTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.projectCategoryTitle.Name = "projectCategoryTitle"
        Me.projectCategoryTitle.Size = New System.Drawing.Size(268, 25)
        Me.projectCategoryTitle.TabIndex = 0
        Me.projectCategoryTitle.Text = "Categories"
        Me.projectCategoryTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'projectCategoryTreeHost
        '
        Me.projectCategoryTreeHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.projectCategoryTreeHost.Controls.Add(Me.projectCategoryTreeSurface)
        Me.projectCategoryTreeHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryTreeHost.Location = New System.Drawing.Point(4, 53)
        Me.projectCategoryTreeHost.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.projectCategoryTreeHost.Name = "projectCategoryTreeHost"
        Me.projectCategoryTreeHost.Padding = New System.Windows.Forms.Padding(1)
        Me.projectCategoryTreeHost.Size = New System.Drawing.Size(292, 395)
        Me.projectCategoryTreeHost.TabIndex = 1
        '
        'projectCategoryTreeSurface
        '
        Me.projectCategoryTreeSurface.BackColor = System.Drawing.Color.White
        Me.projectCategoryTreeSurface.Controls.Add(Me.TreeView1)
        Me.projectCategoryTreeSurface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryTreeSurface.Location = New System.Drawing.Point(1, 1)
        Me.projectCategoryTreeSurface.Name = "projectCategoryTreeSurface"
        Me.projectCategoryTreeSurface.Padding = New System.Windows.Forms.Padding(6)
        Me.projectCategoryTreeSurface.Size = New System.Drawing.Size(290, 393)
        Me.projectCategoryTreeSurface.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.AccessibleDescription = "Use arrow keys to browse categories and Enter or mouse selection to filter items"
        Me.TreeView1.AccessibleName = "Item categories"
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.Indent = 18
        Me.TreeView1.ItemHeight = 30
        Me.TreeView1.Location = New System.Drawing.Point(6, 6)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.Name = "APPETIZERS"
        TreeNode1.Text = "APPETIZERS"
        TreeNode2.Name = "DRINKS"
        TreeNode2.Text = "DRINKS"
        TreeNode3.Name = "MIXED_GRILLS"
        TreeNode3.Text = "MIXED_GRILLS"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3})
        Me.TreeView1.ShowLines = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(278, 381)
        Me.TreeView1.TabIndex = 0
        '
        'pnlGrid
        '
        Me.pnlGrid.AccessibleName = "Inventory item list"
        Me.pnlGrid.BackColor = System.Drawing.Color.White
        Me.pnlGrid.Controls.Add(Me.InventoryItemListViewer1)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 0)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(776, 460)
        Me.pnlGrid.TabIndex = 0
        '
        'InventoryItemListViewer1
        '
        Me.InventoryItemListViewer1.BackColor = System.Drawing.Color.White
        Me.InventoryItemListViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InventoryItemListViewer1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.InventoryItemListViewer1.Location = New System.Drawing.Point(0, 0)
        Me.InventoryItemListViewer1.Name = "InventoryItemListViewer1"
        Me.InventoryItemListViewer1.Size = New System.Drawing.Size(776, 460)
        Me.InventoryItemListViewer1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.projectFooterLayout)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(10, 574)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(8)
        Me.Panel4.Size = New System.Drawing.Size(1084, 62)
        Me.Panel4.TabIndex = 3
        '
        'projectFooterLayout
        '
        Me.projectFooterLayout.BackColor = System.Drawing.Color.Transparent
        Me.projectFooterLayout.ColumnCount = 3
        Me.projectFooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectFooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 344.0!))
        Me.projectFooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 161.0!))
        Me.projectFooterLayout.Controls.Add(Me.projectCategoryActions, 0, 0)
        Me.projectFooterLayout.Controls.Add(Me.btnSelect, 2, 0)
        Me.projectFooterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectFooterLayout.Location = New System.Drawing.Point(8, 8)
        Me.projectFooterLayout.Name = "projectFooterLayout"
        Me.projectFooterLayout.RowCount = 1
        Me.projectFooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectFooterLayout.Size = New System.Drawing.Size(1068, 46)
        Me.projectFooterLayout.TabIndex = 0
        '
        'projectCategoryActions
        '
        Me.projectCategoryActions.AccessibleName = "Category group actions"
        Me.projectCategoryActions.BackColor = System.Drawing.Color.White
        Me.projectCategoryActions.ColumnCount = 1
        Me.projectCategoryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.projectCategoryActions.Controls.Add(Me.projectCategoryPrimaryActions, 0, 0)
        Me.projectCategoryActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryActions.Location = New System.Drawing.Point(0, 0)
        Me.projectCategoryActions.Margin = New System.Windows.Forms.Padding(0)
        Me.projectCategoryActions.Name = "projectCategoryActions"
        Me.projectCategoryActions.Padding = New System.Windows.Forms.Padding(3)
        Me.projectCategoryActions.RowCount = 1
        Me.projectCategoryActions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryActions.Size = New System.Drawing.Size(563, 46)
        Me.projectCategoryActions.TabIndex = 2
        '
        'projectCategoryPrimaryActions
        '
        Me.projectCategoryPrimaryActions.ColumnCount = 4
        Me.projectCategoryPrimaryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.projectCategoryPrimaryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.projectCategoryPrimaryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.projectCategoryPrimaryActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.projectCategoryPrimaryActions.Controls.Add(Me.btnCategoryDeleteGroup, 3, 0)
        Me.projectCategoryPrimaryActions.Controls.Add(Me.btnCategoryAddGroup, 0, 0)
        Me.projectCategoryPrimaryActions.Controls.Add(Me.btnCategoryAddSubGroup, 1, 0)
        Me.projectCategoryPrimaryActions.Controls.Add(Me.btnCategoryEditGroup, 2, 0)
        Me.projectCategoryPrimaryActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectCategoryPrimaryActions.Location = New System.Drawing.Point(3, 3)
        Me.projectCategoryPrimaryActions.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.projectCategoryPrimaryActions.Name = "projectCategoryPrimaryActions"
        Me.projectCategoryPrimaryActions.RowCount = 1
        Me.projectCategoryPrimaryActions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectCategoryPrimaryActions.Size = New System.Drawing.Size(557, 36)
        Me.projectCategoryPrimaryActions.TabIndex = 0
        '
        'btnCategoryDeleteGroup
        '
        Me.btnCategoryDeleteGroup.AccessibleName = "Delete group"
        Me.btnCategoryDeleteGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.btnCategoryDeleteGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCategoryDeleteGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategoryDeleteGroup.Font = New System.Drawing.Font("Segoe UI", 8.75!)
        Me.btnCategoryDeleteGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.btnCategoryDeleteGroup.Image = My.Resources.Resources.delete16
        Me.btnCategoryDeleteGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCategoryDeleteGroup.Location = New System.Drawing.Point(420, 3)
        Me.btnCategoryDeleteGroup.MinimumSize = New System.Drawing.Size(0, 30)
        Me.btnCategoryDeleteGroup.Name = "btnCategoryDeleteGroup"
        Me.btnCategoryDeleteGroup.Size = New System.Drawing.Size(134, 30)
        Me.btnCategoryDeleteGroup.TabIndex = 0
        Me.btnCategoryDeleteGroup.Text = "Delete Category"
        Me.btnCategoryDeleteGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCategoryDeleteGroup.UseVisualStyleBackColor = False
        '
        'btnCategoryAddGroup
        '
        Me.btnCategoryAddGroup.AccessibleName = "Add group"
        Me.btnCategoryAddGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btnCategoryAddGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCategoryAddGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategoryAddGroup.Font = New System.Drawing.Font("Segoe UI", 8.75!)
        Me.btnCategoryAddGroup.ForeColor = System.Drawing.Color.White
        Me.btnCategoryAddGroup.Image = My.Resources.Resources.add16x16
        Me.btnCategoryAddGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCategoryAddGroup.Location = New System.Drawing.Point(3, 3)
        Me.btnCategoryAddGroup.MinimumSize = New System.Drawing.Size(0, 30)
        Me.btnCategoryAddGroup.Name = "btnCategoryAddGroup"
        Me.btnCategoryAddGroup.Size = New System.Drawing.Size(133, 30)
        Me.btnCategoryAddGroup.TabIndex = 0
        Me.btnCategoryAddGroup.Text = "Add Category"
        Me.btnCategoryAddGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCategoryAddGroup.UseVisualStyleBackColor = False
        '
        'btnCategoryAddSubGroup
        '
        Me.btnCategoryAddSubGroup.AccessibleName = "Sub group"
        Me.btnCategoryAddSubGroup.BackColor = System.Drawing.Color.White
        Me.btnCategoryAddSubGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCategoryAddSubGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategoryAddSubGroup.Font = New System.Drawing.Font("Segoe UI", 8.75!)
        Me.btnCategoryAddSubGroup.Image = My.Resources.Resources.icons8_Add_Row_24
        Me.btnCategoryAddSubGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCategoryAddSubGroup.Location = New System.Drawing.Point(142, 3)
        Me.btnCategoryAddSubGroup.MinimumSize = New System.Drawing.Size(0, 30)
        Me.btnCategoryAddSubGroup.Name = "btnCategoryAddSubGroup"
        Me.btnCategoryAddSubGroup.Size = New System.Drawing.Size(133, 30)
        Me.btnCategoryAddSubGroup.TabIndex = 1
        Me.btnCategoryAddSubGroup.Text = "Sub Category"
        Me.btnCategoryAddSubGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCategoryAddSubGroup.UseVisualStyleBackColor = False
        '
        'btnCategoryEditGroup
        '
        Me.btnCategoryEditGroup.AccessibleName = "Edit group"
        Me.btnCategoryEditGroup.BackColor = System.Drawing.Color.White
        Me.btnCategoryEditGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCategoryEditGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategoryEditGroup.Font = New System.Drawing.Font("Segoe UI", 8.75!)
        Me.btnCategoryEditGroup.Image = My.Resources.Resources.icons8_edit_property_16
        Me.btnCategoryEditGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCategoryEditGroup.Location = New System.Drawing.Point(281, 3)
        Me.btnCategoryEditGroup.MinimumSize = New System.Drawing.Size(0, 30)
        Me.btnCategoryEditGroup.Name = "btnCategoryEditGroup"
        Me.btnCategoryEditGroup.Size = New System.Drawing.Size(133, 30)
        Me.btnCategoryEditGroup.TabIndex = 2
        Me.btnCategoryEditGroup.Text = "Edit Category"
        Me.btnCategoryEditGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCategoryEditGroup.UseVisualStyleBackColor = False
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleName = "Select highlighted item"
        Me.btnSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSelect.Image = My.Resources.Resources.check24x24
        Me.btnSelect.Location = New System.Drawing.Point(910, 3)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(155, 40)
        Me.btnSelect.TabIndex = 0
        Me.btnSelect.Text = "Select"
        Me.btnSelect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'frmItemMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1104, 646)
        Me.Controls.Add(Me.projectLayoutRoot)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(1024, 640)
        Me.Name = "frmItemMaster"
        Me.Text = "Item Master"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.projectLayoutRoot.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.projectSearchLayout.ResumeLayout(False)
        Me.projectSearchLayout.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.projectCategoryLayout.ResumeLayout(False)
        Me.projectCategoryHeader.ResumeLayout(False)
        Me.projectCategoryTreeHost.ResumeLayout(False)
        Me.projectCategoryTreeSurface.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.projectFooterLayout.ResumeLayout(False)
        Me.projectCategoryActions.ResumeLayout(False)
        Me.projectCategoryPrimaryActions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents projectLayoutRoot As TableLayoutPanel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnItemTypeDropDown As ToolStripDropDownButton
    Friend WithEvents btnImport As ToolStripButton
    Friend WithEvents btnExport As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents projectSearchLayout As TableLayoutPanel
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSearch As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents Panel2 As Panel
    Friend WithEvents projectCategoryLayout As TableLayoutPanel
    Friend WithEvents projectCategoryTreeHost As Panel
    Friend WithEvents projectCategoryTreeSurface As Panel
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents projectCategoryActions As TableLayoutPanel
    Friend WithEvents projectCategoryPrimaryActions As TableLayoutPanel
    Friend WithEvents btnCategoryAddGroup As Button
    Friend WithEvents btnCategoryAddSubGroup As Button
    Friend WithEvents btnCategoryEditGroup As Button
    Friend WithEvents pnlGrid As Panel
    Friend WithEvents InventoryItemListViewer1 As InventoryItemListViewer
    Friend WithEvents Panel4 As Panel
    Friend WithEvents projectFooterLayout As TableLayoutPanel
    Friend WithEvents btnSelect As Button
    Friend WithEvents projectCategoryHeader As TableLayoutPanel
    Friend WithEvents projectCategoryTitle As Label
    Friend WithEvents btnCategoryDeleteGroup As Button
End Class
