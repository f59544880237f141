<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmModifiers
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnExportModifiersJson = New System.Windows.Forms.ToolStripButton()
        Me.btnImportModifiersJson = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblModifierProgress = New System.Windows.Forms.ToolStripLabel()
        Me.tspModifierProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyboard = New System.Windows.Forms.ToolStripButton()
        Me.dgvModifierGroups = New System.Windows.Forms.DataGridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnChooseItems = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvModifierHeaders = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnDeleteHeader = New System.Windows.Forms.Button()
        Me.btnEditHeader = New System.Windows.Forms.Button()
        Me.btnAddHeader = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvModifierGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvModifierHeaders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnExportModifiersJson, Me.btnImportModifiersJson, Me.ToolStripSeparator1, Me.lblModifierProgress, Me.tspModifierProgress, Me.closebutton, Me.btnKeyboard})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1020, 54)
        Me.ToolStrip1.TabIndex = 59
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnExportModifiersJson
        '
        Me.btnExportModifiersJson.BackColor = System.Drawing.Color.Transparent
        Me.btnExportModifiersJson.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExportModifiersJson.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnExportModifiersJson.ForeColor = System.Drawing.Color.Black
        Me.btnExportModifiersJson.Image = My.Resources.Resources.modifierExportJson32
        Me.btnExportModifiersJson.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportModifiersJson.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnExportModifiersJson.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportModifiersJson.Name = "btnExportModifiersJson"
        Me.btnExportModifiersJson.Size = New System.Drawing.Size(79, 51)
        Me.btnExportModifiersJson.Text = "Export"
        Me.btnExportModifiersJson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnImportModifiersJson
        '
        Me.btnImportModifiersJson.BackColor = System.Drawing.Color.Transparent
        Me.btnImportModifiersJson.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnImportModifiersJson.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnImportModifiersJson.ForeColor = System.Drawing.Color.Black
        Me.btnImportModifiersJson.Image = My.Resources.Resources.modifierImportJson32
        Me.btnImportModifiersJson.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImportModifiersJson.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnImportModifiersJson.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImportModifiersJson.Name = "btnImportModifiersJson"
        Me.btnImportModifiersJson.Size = New System.Drawing.Size(80, 51)
        Me.btnImportModifiersJson.Text = "Import"
        Me.btnImportModifiersJson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.btnImportModifiersJson.Click, AddressOf Me.btnImportModifiersJson_Click_1
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'lblModifierProgress
        '
        Me.lblModifierProgress.Name = "lblModifierProgress"
        Me.lblModifierProgress.Size = New System.Drawing.Size(39, 51)
        Me.lblModifierProgress.Text = "Ready"
        '
        'tspModifierProgress
        '
        Me.tspModifierProgress.AutoSize = False
        Me.tspModifierProgress.Name = "tspModifierProgress"
        Me.tspModifierProgress.Size = New System.Drawing.Size(165, 15)
        Me.tspModifierProgress.Step = 1
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 51)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnKeyboard
        '
        Me.btnKeyboard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyboard.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyboard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnKeyboard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnKeyboard.ForeColor = System.Drawing.Color.Black
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKeyboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Size = New System.Drawing.Size(86, 51)
        Me.btnKeyboard.Text = "KeyBoard"
        Me.btnKeyboard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvModifierGroups
        '
        Me.dgvModifierGroups.AllowUserToAddRows = False
        Me.dgvModifierGroups.AllowUserToDeleteRows = False
        Me.dgvModifierGroups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvModifierGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvModifierGroups.Location = New System.Drawing.Point(0, 19)
        Me.dgvModifierGroups.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvModifierGroups.Name = "dgvModifierGroups"
        Me.dgvModifierGroups.ReadOnly = True
        Me.dgvModifierGroups.RowTemplate.Height = 35
        Me.dgvModifierGroups.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvModifierGroups.Size = New System.Drawing.Size(967, 301)
        Me.dgvModifierGroups.TabIndex = 60
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 54)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvModifierGroups)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvModifierHeaders)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1020, 559)
        Me.SplitContainer1.SplitterDistance = 322
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.TabIndex = 61
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnChooseItems)
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnUpdate)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(967, 19)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(51, 301)
        Me.Panel1.TabIndex = 61
        '
        'btnChooseItems
        '
        Me.btnChooseItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnChooseItems.Image = My.Resources.Resources.arrow_branch
        Me.btnChooseItems.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnChooseItems.Location = New System.Drawing.Point(0, 153)
        Me.btnChooseItems.Margin = New System.Windows.Forms.Padding(2)
        Me.btnChooseItems.Name = "btnChooseItems"
        Me.btnChooseItems.Size = New System.Drawing.Size(51, 74)
        Me.btnChooseItems.TabIndex = 4
        Me.btnChooseItems.Text = "Update Items"
        Me.btnChooseItems.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChooseItems.UseVisualStyleBackColor = True
        AddHandler Me.btnChooseItems.Click, AddressOf Me.btnChooseItems_Click
        '
        'btnDelete
        '
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDelete.Image = My.Resources.Resources.delete16
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.Location = New System.Drawing.Point(0, 102)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(51, 51)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Remove"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.UseVisualStyleBackColor = True
        AddHandler Me.btnDelete.Click, AddressOf Me.btnDelete_Click_1
        '
        'btnUpdate
        '
        Me.btnUpdate.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnUpdate.Image = My.Resources.Resources.editx24
        Me.btnUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUpdate.Location = New System.Drawing.Point(0, 51)
        Me.btnUpdate.Margin = New System.Windows.Forms.Padding(2)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(51, 51)
        Me.btnUpdate.TabIndex = 2
        Me.btnUpdate.Text = "Edit"
        Me.btnUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAdd.Image = My.Resources.Resources.add16x16
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.Location = New System.Drawing.Point(0, 0)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(51, 51)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "New"
        Me.btnAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1018, 19)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Modifire Group"
        '
        'dgvModifierHeaders
        '
        Me.dgvModifierHeaders.AllowUserToAddRows = False
        Me.dgvModifierHeaders.AllowUserToDeleteRows = False
        Me.dgvModifierHeaders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvModifierHeaders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvModifierHeaders.Location = New System.Drawing.Point(0, 19)
        Me.dgvModifierHeaders.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvModifierHeaders.Name = "dgvModifierHeaders"
        Me.dgvModifierHeaders.ReadOnly = True
        Me.dgvModifierHeaders.RowTemplate.Height = 35
        Me.dgvModifierHeaders.Size = New System.Drawing.Size(967, 208)
        Me.dgvModifierHeaders.TabIndex = 62
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnDeleteHeader)
        Me.Panel2.Controls.Add(Me.btnEditHeader)
        Me.Panel2.Controls.Add(Me.btnAddHeader)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(967, 19)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(51, 208)
        Me.Panel2.TabIndex = 63
        '
        'btnDeleteHeader
        '
        Me.btnDeleteHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDeleteHeader.Image = My.Resources.Resources.delete16
        Me.btnDeleteHeader.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDeleteHeader.Location = New System.Drawing.Point(0, 86)
        Me.btnDeleteHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDeleteHeader.Name = "btnDeleteHeader"
        Me.btnDeleteHeader.Size = New System.Drawing.Size(51, 43)
        Me.btnDeleteHeader.TabIndex = 6
        Me.btnDeleteHeader.Text = "Remove"
        Me.btnDeleteHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDeleteHeader.UseVisualStyleBackColor = True
        AddHandler Me.btnDeleteHeader.Click, AddressOf Me.btnDeleteHeader_Click
        '
        'btnEditHeader
        '
        Me.btnEditHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnEditHeader.Image = My.Resources.Resources.editx24
        Me.btnEditHeader.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditHeader.Location = New System.Drawing.Point(0, 43)
        Me.btnEditHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(51, 43)
        Me.btnEditHeader.TabIndex = 5
        Me.btnEditHeader.Text = "Edit"
        Me.btnEditHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEditHeader.UseVisualStyleBackColor = True
        '
        'btnAddHeader
        '
        Me.btnAddHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAddHeader.Image = My.Resources.Resources.add16x16
        Me.btnAddHeader.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddHeader.Location = New System.Drawing.Point(0, 0)
        Me.btnAddHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddHeader.Name = "btnAddHeader"
        Me.btnAddHeader.Size = New System.Drawing.Size(51, 43)
        Me.btnAddHeader.TabIndex = 4
        Me.btnAddHeader.Text = "New"
        Me.btnAddHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddHeader.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1018, 19)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "Group Selection"
        '
        'frmModifiers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 613)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmModifiers"
        Me.Text = "Modifiers Master"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvModifierGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgvModifierHeaders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnExportModifiersJson As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnImportModifiersJson As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblModifierProgress As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tspModifierProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnKeyboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvModifierGroups As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As Label
    Friend WithEvents dgvModifierHeaders As DataGridView
    Friend WithEvents Label2 As Label
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnUpdate As Button
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDeleteHeader As Button
    Friend WithEvents btnEditHeader As Button
    Friend WithEvents btnAddHeader As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnChooseItems As Button
End Class
