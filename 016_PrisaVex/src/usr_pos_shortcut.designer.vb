<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_pos_shortcut
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usr_pos_shortcut))
        Me.pnl_items = New System.Windows.Forms.Panel()
        Me.PosHotKeyMenuItemsControl1 = New PrisaVex.POSHotKeyMenuItemsControl()
        Me.tl_items = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.RemoveSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnl_groups = New System.Windows.Forms.Panel()
        Me.PosHotKeyGroupsControl1 = New PrisaVex.POSHotKeyGroupsControl()
        Me.tl_groups = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.pnl_items.SuspendLayout()
        Me.tl_items.SuspendLayout()
        Me.pnl_groups.SuspendLayout()
        Me.tl_groups.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_items
        '
        Me.pnl_items.Controls.Add(Me.PosHotKeyMenuItemsControl1)
        Me.pnl_items.Controls.Add(Me.tl_items)
        Me.pnl_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_items.Location = New System.Drawing.Point(0, 128)
        Me.pnl_items.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_items.Name = "pnl_items"
        Me.pnl_items.Size = New System.Drawing.Size(1071, 433)
        Me.pnl_items.TabIndex = 9
        '
        'PosHotKeyMenuItemsControl1
        '
        Me.PosHotKeyMenuItemsControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.PosHotKeyMenuItemsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PosHotKeyMenuItemsControl1.FlatVisualStyle = True
        Me.PosHotKeyMenuItemsControl1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.PosHotKeyMenuItemsControl1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(37, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.PosHotKeyMenuItemsControl1.Location = New System.Drawing.Point(0, 0)
        Me.PosHotKeyMenuItemsControl1.Name = "PosHotKeyMenuItemsControl1"
        Me.PosHotKeyMenuItemsControl1.ResponsiveTargetItemHeight = 108
        Me.PosHotKeyMenuItemsControl1.ResponsiveTargetItemWidth = 170
        Me.PosHotKeyMenuItemsControl1.Size = New System.Drawing.Size(1071, 433)
        Me.PosHotKeyMenuItemsControl1.TabIndex = 5
        Me.PosHotKeyMenuItemsControl1.UseResponsiveGrid = True
        '
        'tl_items
        '
        Me.tl_items.AutoSize = False
        Me.tl_items.Dock = System.Windows.Forms.DockStyle.Top
        Me.tl_items.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tl_items.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButton4, Me.ToolStripButton6})
        Me.tl_items.Location = New System.Drawing.Point(0, 0)
        Me.tl_items.Name = "tl_items"
        Me.tl_items.Size = New System.Drawing.Size(1071, 40)
        Me.tl_items.TabIndex = 4
        Me.tl_items.Text = "ToolStrip2"
        Me.tl_items.Visible = False
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripLabel2.Text = "Items Setup"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AutoSize = False
        Me.ToolStripButton4.BackgroundImage = CType(resources.GetObject("ToolStripButton4.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripButton4.Text = "Add Item"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AutoSize = False
        Me.ToolStripButton6.BackgroundImage = CType(resources.GetObject("ToolStripButton6.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveSelectedToolStripMenuItem, Me.RemoveAllToolStripMenuItem})
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripButton6.Text = "Delete Item"
        '
        'RemoveSelectedToolStripMenuItem
        '
        Me.RemoveSelectedToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.RemoveSelectedToolStripMenuItem.Name = "RemoveSelectedToolStripMenuItem"
        Me.RemoveSelectedToolStripMenuItem.Size = New System.Drawing.Size(287, 40)
        Me.RemoveSelectedToolStripMenuItem.Text = "Remove Selected"
        '
        'RemoveAllToolStripMenuItem
        '
        Me.RemoveAllToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.RemoveAllToolStripMenuItem.Name = "RemoveAllToolStripMenuItem"
        Me.RemoveAllToolStripMenuItem.Size = New System.Drawing.Size(287, 40)
        Me.RemoveAllToolStripMenuItem.Text = "Remove All"
        '
        'pnl_groups
        '
        Me.pnl_groups.BackColor = System.Drawing.Color.White
        Me.pnl_groups.Controls.Add(Me.PosHotKeyGroupsControl1)
        Me.pnl_groups.Controls.Add(Me.tl_groups)
        Me.pnl_groups.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_groups.Location = New System.Drawing.Point(0, 0)
        Me.pnl_groups.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_groups.Name = "pnl_groups"
        Me.pnl_groups.Size = New System.Drawing.Size(1071, 128)
        Me.pnl_groups.TabIndex = 8
        '
        'PosHotKeyGroupsControl1
        '
        Me.PosHotKeyGroupsControl1.AutoLoadGroups = False
        Me.PosHotKeyGroupsControl1.BackColor = System.Drawing.Color.White
        Me.PosHotKeyGroupsControl1.Column_Count = 0
        Me.PosHotKeyGroupsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PosHotKeyGroupsControl1.ForeColor = System.Drawing.Color.Black
        Me.PosHotKeyGroupsControl1.Location = New System.Drawing.Point(0, 0)
        Me.PosHotKeyGroupsControl1.MinimumSize = New System.Drawing.Size(150, 80)
        Me.PosHotKeyGroupsControl1.Name = "PosHotKeyGroupsControl1"
        Me.PosHotKeyGroupsControl1.Row_Count = 1
        Me.PosHotKeyGroupsControl1.SelectedIndex = -1
        Me.PosHotKeyGroupsControl1.Size = New System.Drawing.Size(1071, 128)
        Me.PosHotKeyGroupsControl1.TabIndex = 4
        Me.PosHotKeyGroupsControl1.TileGap = 6
        Me.PosHotKeyGroupsControl1.TileHeight = 72
        Me.PosHotKeyGroupsControl1.TileRadius = 2
        Me.PosHotKeyGroupsControl1.TileWidth = 170
        '
        'tl_groups
        '
        Me.tl_groups.AutoSize = False
        Me.tl_groups.Dock = System.Windows.Forms.DockStyle.Top
        Me.tl_groups.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tl_groups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton5})
        Me.tl_groups.Location = New System.Drawing.Point(0, 0)
        Me.tl_groups.Name = "tl_groups"
        Me.tl_groups.Size = New System.Drawing.Size(1071, 49)
        Me.tl_groups.TabIndex = 3
        Me.tl_groups.Text = "ToolStrip1"
        Me.tl_groups.Visible = False
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripLabel1.Text = "Groups Setup"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.BackgroundImage = CType(resources.GetObject("ToolStripButton1.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripButton1.Text = "Add Group"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AutoSize = False
        Me.ToolStripButton2.BackgroundImage = CType(resources.GetObject("ToolStripButton2.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripButton2.Text = "Edit Group"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AutoSize = False
        Me.ToolStripButton3.BackgroundImage = CType(resources.GetObject("ToolStripButton3.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripButton3.Text = "Delete Group"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.BackgroundImage = CType(resources.GetObject("ToolStripButton5.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripButton5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(128, 46)
        Me.ToolStripButton5.Text = "Multi Edit Groups"
        '
        'usr_pos_shortcut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnl_items)
        Me.Controls.Add(Me.pnl_groups)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "usr_pos_shortcut"
        Me.Size = New System.Drawing.Size(1071, 561)
        Me.pnl_items.ResumeLayout(False)
        Me.tl_items.ResumeLayout(False)
        Me.tl_items.PerformLayout()
        Me.pnl_groups.ResumeLayout(False)
        Me.tl_groups.ResumeLayout(False)
        Me.tl_groups.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnl_items As Panel
    Friend WithEvents tl_items As ToolStrip
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripDropDownButton
    Friend WithEvents RemoveSelectedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pnl_groups As Panel
    Friend WithEvents tl_groups As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents PosHotKeyMenuItemsControl1 As POSHotKeyMenuItemsControl
    Friend WithEvents PosHotKeyGroupsControl1 As POSHotKeyGroupsControl
End Class
