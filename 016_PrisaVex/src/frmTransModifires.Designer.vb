<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTransModifires
    Inherits MyFrmStyle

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
        Me.dgSubTrans = New System.Windows.Forms.DataGridView()
        Me.btnRemoveSubTran = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSelectedModifiersTitle = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tblItemHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblUnitPrice = New System.Windows.Forms.Label()
        Me.unitPriceCatption = New System.Windows.Forms.Label()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.captionItemNote = New System.Windows.Forms.Label()
        Me.lblitemNameCaption = New System.Windows.Forms.Label()
        Me.flowpos_modifier_header = New System.Windows.Forms.FlowLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyboard = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.pnlDetailsHost = New System.Windows.Forms.Panel()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlDetailsSection = New System.Windows.Forms.Panel()
        Me.lblModifierItemsTitle = New System.Windows.Forms.Label()
        Me.pnlGroupsSection = New System.Windows.Forms.Panel()
        Me.lblModifierGroupsTitle = New System.Windows.Forms.Label()
        CType(Me.dgSubTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tblItemHeader.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MainLayout.SuspendLayout()
        Me.ContentLayout.SuspendLayout()
        Me.pnlDetailsSection.SuspendLayout()
        Me.pnlGroupsSection.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgSubTrans
        '
        Me.dgSubTrans.AllowUserToAddRows = False
        Me.dgSubTrans.AllowUserToDeleteRows = False
        Me.dgSubTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgSubTrans.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgSubTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSubTrans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSubTrans.Location = New System.Drawing.Point(1, 39)
        Me.dgSubTrans.Margin = New System.Windows.Forms.Padding(0)
        Me.dgSubTrans.Name = "dgSubTrans"
        Me.dgSubTrans.ReadOnly = True
        Me.dgSubTrans.RowHeadersWidth = 51
        Me.dgSubTrans.RowTemplate.Height = 48
        Me.dgSubTrans.Size = New System.Drawing.Size(376, 405)
        Me.dgSubTrans.TabIndex = 1
        '
        'btnRemoveSubTran
        '
        Me.btnRemoveSubTran.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnRemoveSubTran.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveSubTran.Image = My.Resources.Resources.delete16
        Me.btnRemoveSubTran.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveSubTran.Location = New System.Drawing.Point(1, 444)
        Me.btnRemoveSubTran.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoveSubTran.Name = "btnRemoveSubTran"
        Me.btnRemoveSubTran.Padding = New System.Windows.Forms.Padding(12, 0, 14, 0)
        Me.btnRemoveSubTran.Size = New System.Drawing.Size(376, 48)
        Me.btnRemoveSubTran.TabIndex = 2
        Me.btnRemoveSubTran.Text = "Remove Selected"
        Me.btnRemoveSubTran.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRemoveSubTran.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRemoveSubTran.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.dgSubTrans)
        Me.Panel1.Controls.Add(Me.btnRemoveSubTran)
        Me.Panel1.Controls.Add(Me.lblSelectedModifiersTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel1.Size = New System.Drawing.Size(378, 493)
        Me.Panel1.TabIndex = 1
        '
        'lblSelectedModifiersTitle
        '
        Me.lblSelectedModifiersTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSelectedModifiersTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedModifiersTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.lblSelectedModifiersTitle.Location = New System.Drawing.Point(1, 1)
        Me.lblSelectedModifiersTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSelectedModifiersTitle.Name = "lblSelectedModifiersTitle"
        Me.lblSelectedModifiersTitle.Padding = New System.Windows.Forms.Padding(12, 0, 8, 0)
        Me.lblSelectedModifiersTitle.Size = New System.Drawing.Size(376, 38)
        Me.lblSelectedModifiersTitle.TabIndex = 0
        Me.lblSelectedModifiersTitle.Text = "Selected Modifiers"
        Me.lblSelectedModifiersTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.tblItemHeader)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(12, 12)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(12, 8, 12, 10)
        Me.Panel2.Size = New System.Drawing.Size(1195, 108)
        Me.Panel2.TabIndex = 0
        '
        'tblItemHeader
        '
        Me.tblItemHeader.ColumnCount = 4
        Me.tblItemHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblItemHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblItemHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.tblItemHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tblItemHeader.Controls.Add(Me.lblitemNameCaption, 0, 0)
        Me.tblItemHeader.Controls.Add(Me.lblItemName, 1, 0)
        Me.tblItemHeader.Controls.Add(Me.unitPriceCatption, 2, 0)
        Me.tblItemHeader.Controls.Add(Me.lblUnitPrice, 3, 0)
        Me.tblItemHeader.Controls.Add(Me.captionItemNote, 0, 1)
        Me.tblItemHeader.Controls.Add(Me.TextBox1, 1, 1)
        Me.tblItemHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblItemHeader.Location = New System.Drawing.Point(14, 10)
        Me.tblItemHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tblItemHeader.Name = "tblItemHeader"
        Me.tblItemHeader.RowCount = 2
        Me.tblItemHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tblItemHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblItemHeader.Size = New System.Drawing.Size(1167, 86)
        Me.tblItemHeader.TabIndex = 0
        '
        'TextBox1
        '
        Me.tblItemHeader.SetColumnSpan(Me.TextBox1, 3)
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(112, 38)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(1055, 48)
        Me.TextBox1.TabIndex = 5
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitPrice.AutoEllipsis = True
        Me.lblUnitPrice.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.lblUnitPrice.Location = New System.Drawing.Point(1022, 0)
        Me.lblUnitPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(145, 36)
        Me.lblUnitPrice.TabIndex = 4
        Me.lblUnitPrice.Text = "0.000"
        Me.lblUnitPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'unitPriceCatption
        '
        Me.unitPriceCatption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.unitPriceCatption.AutoEllipsis = True
        Me.unitPriceCatption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.unitPriceCatption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.unitPriceCatption.Location = New System.Drawing.Point(917, 0)
        Me.unitPriceCatption.Margin = New System.Windows.Forms.Padding(0)
        Me.unitPriceCatption.Name = "unitPriceCatption"
        Me.unitPriceCatption.Size = New System.Drawing.Size(105, 36)
        Me.unitPriceCatption.TabIndex = 3
        Me.unitPriceCatption.Text = "Unit Price"
        Me.unitPriceCatption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItemName
        '
        Me.lblItemName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemName.AutoEllipsis = True
        Me.lblItemName.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.lblItemName.Location = New System.Drawing.Point(112, 0)
        Me.lblItemName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(805, 36)
        Me.lblItemName.TabIndex = 1
        Me.lblItemName.Text = "Test Item Name"
        Me.lblItemName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'captionItemNote
        '
        Me.captionItemNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.captionItemNote.AutoEllipsis = True
        Me.captionItemNote.Font = New System.Drawing.Font("Segoe UI Semibold", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.captionItemNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.captionItemNote.Location = New System.Drawing.Point(0, 36)
        Me.captionItemNote.Margin = New System.Windows.Forms.Padding(0)
        Me.captionItemNote.Name = "captionItemNote"
        Me.captionItemNote.Size = New System.Drawing.Size(112, 50)
        Me.captionItemNote.TabIndex = 2
        Me.captionItemNote.Text = "Item Note"
        Me.captionItemNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblitemNameCaption
        '
        Me.lblitemNameCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblitemNameCaption.AutoEllipsis = True
        Me.lblitemNameCaption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblitemNameCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.lblitemNameCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblitemNameCaption.Margin = New System.Windows.Forms.Padding(0)
        Me.lblitemNameCaption.Name = "lblitemNameCaption"
        Me.lblitemNameCaption.Size = New System.Drawing.Size(112, 36)
        Me.lblitemNameCaption.TabIndex = 0
        Me.lblitemNameCaption.Text = "Item Name"
        Me.lblitemNameCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flowpos_modifier_header
        '
        Me.flowpos_modifier_header.AutoScroll = True
        Me.flowpos_modifier_header.BackColor = System.Drawing.Color.White
        Me.flowpos_modifier_header.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowpos_modifier_header.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowpos_modifier_header.Location = New System.Drawing.Point(1, 39)
        Me.flowpos_modifier_header.Margin = New System.Windows.Forms.Padding(0)
        Me.flowpos_modifier_header.Name = "flowpos_modifier_header"
        Me.flowpos_modifier_header.Padding = New System.Windows.Forms.Padding(6, 6, 6, 8)
        Me.flowpos_modifier_header.Size = New System.Drawing.Size(157, 453)
        Me.flowpos_modifier_header.TabIndex = 1
        Me.flowpos_modifier_header.WrapContents = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.closebutton, Me.btnKeyboard, Me.btnSave})
        Me.ToolStrip1.Location = New System.Drawing.Point(12, 623)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1195, 71)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "Action bar"
        '
        'closebutton
        '
        Me.closebutton.Font = New System.Drawing.Font("Segoe UI Semibold", 9.5!, System.Drawing.FontStyle.Bold)
        Me.closebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Margin = New System.Windows.Forms.Padding(0, 10, 8, 10)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.closebutton.Size = New System.Drawing.Size(86, 51)
        Me.closebutton.Text = "Cancel"
        Me.closebutton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnKeyboard
        '
        Me.btnKeyboard.Font = New System.Drawing.Font("Segoe UI Semibold", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnKeyboard.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyboard.Margin = New System.Windows.Forms.Padding(0, 10, 8, 10)
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.btnKeyboard.Size = New System.Drawing.Size(109, 51)
        Me.btnKeyboard.Text = "Keyboard"
        Me.btnKeyboard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnSave
        '
        Me.btnSave.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI Semibold", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 10, 0, 10)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnSave.Size = New System.Drawing.Size(83, 51)
        Me.btnSave.Text = "Save"
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'pnlDetailsHost
        '
        Me.pnlDetailsHost.BackColor = System.Drawing.Color.White
        Me.pnlDetailsHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetailsHost.Location = New System.Drawing.Point(1, 39)
        Me.pnlDetailsHost.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDetailsHost.Name = "pnlDetailsHost"
        Me.pnlDetailsHost.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlDetailsHost.Size = New System.Drawing.Size(626, 453)
        Me.pnlDetailsHost.TabIndex = 1
        '
        'MainLayout
        '
        Me.MainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.Panel2, 0, 0)
        Me.MainLayout.Controls.Add(Me.ContentLayout, 0, 1)
        Me.MainLayout.Controls.Add(Me.ToolStrip1, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.MainLayout.Size = New System.Drawing.Size(1219, 706)
        Me.MainLayout.TabIndex = 0
        '
        'ContentLayout
        '
        Me.ContentLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ContentLayout.ColumnCount = 3
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 318.0!))
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.ContentLayout.Controls.Add(Me.Panel1, 0, 0)
        Me.ContentLayout.Controls.Add(Me.pnlDetailsSection, 1, 0)
        Me.ContentLayout.Controls.Add(Me.pnlGroupsSection, 2, 0)
        Me.ContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentLayout.Location = New System.Drawing.Point(12, 130)
        Me.ContentLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.ContentLayout.Name = "ContentLayout"
        Me.ContentLayout.RowCount = 1
        Me.ContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.Size = New System.Drawing.Size(1195, 493)
        Me.ContentLayout.TabIndex = 1
        '
        'pnlDetailsSection
        '
        Me.pnlDetailsSection.BackColor = System.Drawing.Color.White
        Me.pnlDetailsSection.Controls.Add(Me.pnlDetailsHost)
        Me.pnlDetailsSection.Controls.Add(Me.lblModifierItemsTitle)
        Me.pnlDetailsSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetailsSection.Location = New System.Drawing.Point(388, 0)
        Me.pnlDetailsSection.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.pnlDetailsSection.Name = "pnlDetailsSection"
        Me.pnlDetailsSection.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlDetailsSection.Size = New System.Drawing.Size(628, 493)
        Me.pnlDetailsSection.TabIndex = 2
        '
        'lblModifierItemsTitle
        '
        Me.lblModifierItemsTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblModifierItemsTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifierItemsTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.lblModifierItemsTitle.Location = New System.Drawing.Point(1, 1)
        Me.lblModifierItemsTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblModifierItemsTitle.Name = "lblModifierItemsTitle"
        Me.lblModifierItemsTitle.Padding = New System.Windows.Forms.Padding(12, 0, 8, 0)
        Me.lblModifierItemsTitle.Size = New System.Drawing.Size(626, 38)
        Me.lblModifierItemsTitle.TabIndex = 0
        Me.lblModifierItemsTitle.Text = "Modifier Items"
        Me.lblModifierItemsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlGroupsSection
        '
        Me.pnlGroupsSection.BackColor = System.Drawing.Color.White
        Me.pnlGroupsSection.Controls.Add(Me.flowpos_modifier_header)
        Me.pnlGroupsSection.Controls.Add(Me.lblModifierGroupsTitle)
        Me.pnlGroupsSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGroupsSection.Location = New System.Drawing.Point(1026, 0)
        Me.pnlGroupsSection.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlGroupsSection.Name = "pnlGroupsSection"
        Me.pnlGroupsSection.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlGroupsSection.Size = New System.Drawing.Size(159, 493)
        Me.pnlGroupsSection.TabIndex = 3
        '
        'lblModifierGroupsTitle
        '
        Me.lblModifierGroupsTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblModifierGroupsTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifierGroupsTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.lblModifierGroupsTitle.Location = New System.Drawing.Point(1, 1)
        Me.lblModifierGroupsTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblModifierGroupsTitle.Name = "lblModifierGroupsTitle"
        Me.lblModifierGroupsTitle.Padding = New System.Windows.Forms.Padding(10, 0, 8, 0)
        Me.lblModifierGroupsTitle.Size = New System.Drawing.Size(157, 38)
        Me.lblModifierGroupsTitle.TabIndex = 0
        Me.lblModifierGroupsTitle.Text = "Groups"
        Me.lblModifierGroupsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmTransModifires
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1219, 706)
        Me.Controls.Add(Me.MainLayout)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(820, 560)
        Me.Name = "frmTransModifires"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modifiers"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgSubTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.tblItemHeader.ResumeLayout(False)
        Me.tblItemHeader.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MainLayout.ResumeLayout(False)
        Me.ContentLayout.ResumeLayout(False)
        Me.pnlDetailsSection.ResumeLayout(False)
        Me.pnlGroupsSection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgSubTrans As System.Windows.Forms.DataGridView
    Friend WithEvents btnRemoveSubTran As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblitemNameCaption As System.Windows.Forms.Label
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents unitPriceCatption As System.Windows.Forms.Label
    Friend WithEvents flowpos_modifier_header As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents captionItemNote As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnKeyboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlDetailsHost As System.Windows.Forms.Panel
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContentLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblItemHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlDetailsSection As System.Windows.Forms.Panel
    Friend WithEvents pnlGroupsSection As System.Windows.Forms.Panel
    Friend WithEvents lblSelectedModifiersTitle As System.Windows.Forms.Label
    Friend WithEvents lblModifierItemsTitle As System.Windows.Forms.Label
    Friend WithEvents lblModifierGroupsTitle As System.Windows.Forms.Label
End Class
