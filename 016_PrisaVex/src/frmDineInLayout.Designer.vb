<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDineInLayout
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlTablesLayout = New System.Windows.Forms.Panel()
        Me.tableImages = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlFunction = New System.Windows.Forms.Panel()
        Me.btnEditSelectedTable = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnDeleteTables = New System.Windows.Forms.Button()
        Me.btnAddMultiTables = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSaveTables = New System.Windows.Forms.Button()
        Me.cmbBranchMaster = New System.Windows.Forms.ComboBox()
        Me.cmbSectionMaster = New System.Windows.Forms.ComboBox()
        Me.btnAddSection = New System.Windows.Forms.Button()
        Me.btnEditSection = New System.Windows.Forms.Button()
        Me.closebutton = New System.Windows.Forms.Button()
        Me.btnAutoArrabge = New System.Windows.Forms.Button()
        Me.pnlFunction.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTablesLayout
        '
        Me.pnlTablesLayout.AutoScroll = True
        Me.pnlTablesLayout.BackColor = System.Drawing.Color.White
        Me.pnlTablesLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTablesLayout.Location = New System.Drawing.Point(0, 80)
        Me.pnlTablesLayout.Name = "pnlTablesLayout"
        Me.pnlTablesLayout.Size = New System.Drawing.Size(1167, 518)
        Me.pnlTablesLayout.TabIndex = 61
        '
        'tableImages
        '
        Me.tableImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.tableImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.tableImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlFunction
        '
        Me.pnlFunction.Controls.Add(Me.btnAutoArrabge)
        Me.pnlFunction.Controls.Add(Me.btnEditSelectedTable)
        Me.pnlFunction.Controls.Add(Me.Button3)
        Me.pnlFunction.Controls.Add(Me.btnDeleteTables)
        Me.pnlFunction.Controls.Add(Me.btnAddMultiTables)
        Me.pnlFunction.Controls.Add(Me.Button1)
        Me.pnlFunction.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFunction.Location = New System.Drawing.Point(0, 598)
        Me.pnlFunction.Name = "pnlFunction"
        Me.pnlFunction.Size = New System.Drawing.Size(1167, 50)
        Me.pnlFunction.TabIndex = 62
        '
        'btnEditSelectedTable
        '
        Me.btnEditSelectedTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditSelectedTable.Image = My.Resources.Resources.editline
        Me.btnEditSelectedTable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditSelectedTable.Location = New System.Drawing.Point(161, 8)
        Me.btnEditSelectedTable.Name = "btnEditSelectedTable"
        Me.btnEditSelectedTable.Size = New System.Drawing.Size(174, 35)
        Me.btnEditSelectedTable.TabIndex = 3
        Me.btnEditSelectedTable.Text = "Edit Selected Table"
        Me.btnEditSelectedTable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditSelectedTable.UseVisualStyleBackColor = True
        AddHandler Me.btnEditSelectedTable.Click, AddressOf Me.btnEditSelectedTable_Click
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = My.Resources.Resources.Keyboard24
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(335, 8)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(158, 35)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "KeyBoard"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnDeleteTables
        '
        Me.btnDeleteTables.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteTables.Location = New System.Drawing.Point(3, 8)
        Me.btnDeleteTables.Name = "btnDeleteTables"
        Me.btnDeleteTables.Size = New System.Drawing.Size(158, 35)
        Me.btnDeleteTables.TabIndex = 1
        Me.btnDeleteTables.Text = "Delete Tables"
        Me.btnDeleteTables.UseVisualStyleBackColor = True
        '
        'btnAddMultiTables
        '
        Me.btnAddMultiTables.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddMultiTables.Location = New System.Drawing.Point(651, 8)
        Me.btnAddMultiTables.Name = "btnAddMultiTables"
        Me.btnAddMultiTables.Size = New System.Drawing.Size(158, 35)
        Me.btnAddMultiTables.TabIndex = 0
        Me.btnAddMultiTables.Text = "Add Multi Tables"
        Me.btnAddMultiTables.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(809, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(143, 35)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Add Table"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnSaveTables)
        Me.Panel1.Controls.Add(Me.cmbBranchMaster)
        Me.Panel1.Controls.Add(Me.cmbSectionMaster)
        Me.Panel1.Controls.Add(Me.btnAddSection)
        Me.Panel1.Controls.Add(Me.btnEditSection)
        Me.Panel1.Controls.Add(Me.closebutton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1167, 80)
        Me.Panel1.TabIndex = 63
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(194, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Branch"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(398, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Sections"
        '
        'btnSaveTables
        '
        Me.btnSaveTables.Image = My.Resources.Resources.Save
        Me.btnSaveTables.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveTables.Location = New System.Drawing.Point(10, 13)
        Me.btnSaveTables.Name = "btnSaveTables"
        Me.btnSaveTables.Size = New System.Drawing.Size(100, 57)
        Me.btnSaveTables.TabIndex = 6
        Me.btnSaveTables.Text = "Save"
        Me.btnSaveTables.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveTables.UseVisualStyleBackColor = True
        '
        'cmbBranchMaster
        '
        Me.cmbBranchMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBranchMaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.cmbBranchMaster.FormattingEnabled = True
        Me.cmbBranchMaster.Location = New System.Drawing.Point(116, 33)
        Me.cmbBranchMaster.Name = "cmbBranchMaster"
        Me.cmbBranchMaster.Size = New System.Drawing.Size(209, 37)
        Me.cmbBranchMaster.TabIndex = 5
        '
        'cmbSectionMaster
        '
        Me.cmbSectionMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSectionMaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.cmbSectionMaster.FormattingEnabled = True
        Me.cmbSectionMaster.Location = New System.Drawing.Point(331, 33)
        Me.cmbSectionMaster.Name = "cmbSectionMaster"
        Me.cmbSectionMaster.Size = New System.Drawing.Size(209, 37)
        Me.cmbSectionMaster.TabIndex = 4
        '
        'btnAddSection
        '
        Me.btnAddSection.Image = My.Resources.Resources.add16x16
        Me.btnAddSection.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddSection.Location = New System.Drawing.Point(546, 13)
        Me.btnAddSection.Name = "btnAddSection"
        Me.btnAddSection.Size = New System.Drawing.Size(118, 57)
        Me.btnAddSection.TabIndex = 3
        Me.btnAddSection.Text = "Add Section"
        Me.btnAddSection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddSection.UseVisualStyleBackColor = True
        '
        'btnEditSection
        '
        Me.btnEditSection.Image = My.Resources.Resources.editline
        Me.btnEditSection.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditSection.Location = New System.Drawing.Point(673, 13)
        Me.btnEditSection.Name = "btnEditSection"
        Me.btnEditSection.Size = New System.Drawing.Size(118, 57)
        Me.btnEditSection.TabIndex = 2
        Me.btnEditSection.Text = "Edit Section"
        Me.btnEditSection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditSection.UseVisualStyleBackColor = True
        '
        'closebutton
        '
        Me.closebutton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.closebutton.Image = My.Resources.Resources.Closeing24
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.Location = New System.Drawing.Point(1064, 13)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(100, 57)
        Me.closebutton.TabIndex = 1
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.UseVisualStyleBackColor = True
        AddHandler Me.closebutton.Click, AddressOf Me.closebutton_Click_1
        '
        'btnAutoArrabge
        '
        Me.btnAutoArrabge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAutoArrabge.Image = My.Resources.Resources.refresh
        Me.btnAutoArrabge.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAutoArrabge.Location = New System.Drawing.Point(493, 8)
        Me.btnAutoArrabge.Name = "btnAutoArrabge"
        Me.btnAutoArrabge.Size = New System.Drawing.Size(158, 35)
        Me.btnAutoArrabge.TabIndex = 4
        Me.btnAutoArrabge.Text = "Auto Arrange"
        Me.btnAutoArrabge.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAutoArrabge.UseVisualStyleBackColor = True
        '
        'frmDineInLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1167, 648)
        Me.Controls.Add(Me.pnlTablesLayout)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlFunction)
        Me.Name = "frmDineInLayout"
        Me.Text = "Dine In Layout"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        AddHandler Me.Load, AddressOf Me.frmDineInLayout_Load
        Me.pnlFunction.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTablesLayout As System.Windows.Forms.Panel
    Friend WithEvents tableImages As System.Windows.Forms.ImageList
    Friend WithEvents pnlFunction As Panel
    Friend WithEvents btnAddMultiTables As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents btnDeleteTables As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents closebutton As Button
    Friend WithEvents btnAddSection As Button
    Friend WithEvents btnEditSection As Button
    Friend WithEvents cmbSectionMaster As ComboBox
    Friend WithEvents cmbBranchMaster As ComboBox
    Friend WithEvents btnSaveTables As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnEditSelectedTable As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents btnAutoArrabge As Button
End Class
