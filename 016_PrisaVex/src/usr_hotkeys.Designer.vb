<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class usr_hotkeys
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usr_hotkeys))
        Me.btn_prev_item1 = New System.Windows.Forms.Button
        Me.pnl_items = New System.Windows.Forms.Panel
        Me.user_items = New PrisaVex.cust_buttons
        Me.btn_next_items1 = New System.Windows.Forms.Button
        Me.tl_items = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripDropDownButton
        Me.RemoveSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnl_groups = New System.Windows.Forms.Panel
        Me.user_groups = New PrisaVex.cust_buttons
        Me.btn_next_group1 = New System.Windows.Forms.Button
        Me.btn_prev_group1 = New System.Windows.Forms.Button
        Me.tl_groups = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.pnl_items.SuspendLayout()
        Me.tl_items.SuspendLayout()
        Me.pnl_groups.SuspendLayout()
        Me.tl_groups.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_prev_item1
        '
        Me.btn_prev_item1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_prev_item1.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_prev_item1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_prev_item1.Location = New System.Drawing.Point(0, 49)
        Me.btn_prev_item1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_prev_item1.Name = "btn_prev_item1"
        Me.btn_prev_item1.Size = New System.Drawing.Size(53, 248)
        Me.btn_prev_item1.TabIndex = 0
        Me.btn_prev_item1.Text = "<"
        Me.btn_prev_item1.UseVisualStyleBackColor = False
        '
        'pnl_items
        '
        Me.pnl_items.Controls.Add(Me.user_items)
        Me.pnl_items.Controls.Add(Me.btn_next_items1)
        Me.pnl_items.Controls.Add(Me.btn_prev_item1)
        Me.pnl_items.Controls.Add(Me.tl_items)
        Me.pnl_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_items.Location = New System.Drawing.Point(0, 124)
        Me.pnl_items.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnl_items.Name = "pnl_items"
        Me.pnl_items.Size = New System.Drawing.Size(977, 297)
        Me.pnl_items.TabIndex = 4
        '
        'user_items
        '
        Me.user_items.Column_Count = 7
        Me.user_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.user_items.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.user_items.Group_BColor = Nothing
        Me.user_items.Group_ForeColor = Nothing
        Me.user_items.Location = New System.Drawing.Point(53, 49)
        Me.user_items.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.user_items.Name = "user_items"
        Me.user_items.Page_No = 0
        Me.user_items.Row_Count = 4
        Me.user_items.Size = New System.Drawing.Size(871, 248)
        Me.user_items.TabIndex = 2
        Me.user_items.Text = "CustomControl11"
        '
        'btn_next_items1
        '
        Me.btn_next_items1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_next_items1.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_next_items1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_next_items1.Location = New System.Drawing.Point(924, 49)
        Me.btn_next_items1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_next_items1.Name = "btn_next_items1"
        Me.btn_next_items1.Size = New System.Drawing.Size(53, 248)
        Me.btn_next_items1.TabIndex = 2
        Me.btn_next_items1.Text = ">"
        Me.btn_next_items1.UseVisualStyleBackColor = False
        '
        'tl_items
        '
        Me.tl_items.AutoSize = False
        Me.tl_items.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButton4, Me.ToolStripButton6})
        Me.tl_items.Location = New System.Drawing.Point(0, 0)
        Me.tl_items.Name = "tl_items"
        Me.tl_items.Size = New System.Drawing.Size(977, 49)
        Me.tl_items.TabIndex = 4
        Me.tl_items.Text = "ToolStrip2"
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
        Me.RemoveSelectedToolStripMenuItem.Size = New System.Drawing.Size(273, 40)
        Me.RemoveSelectedToolStripMenuItem.Text = "Remove Selected"
        '
        'RemoveAllToolStripMenuItem
        '
        Me.RemoveAllToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.RemoveAllToolStripMenuItem.Name = "RemoveAllToolStripMenuItem"
        Me.RemoveAllToolStripMenuItem.Size = New System.Drawing.Size(273, 40)
        Me.RemoveAllToolStripMenuItem.Text = "Remove All"
        '
        'pnl_groups
        '
        Me.pnl_groups.Controls.Add(Me.user_groups)
        Me.pnl_groups.Controls.Add(Me.btn_next_group1)
        Me.pnl_groups.Controls.Add(Me.btn_prev_group1)
        Me.pnl_groups.Controls.Add(Me.tl_groups)
        Me.pnl_groups.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_groups.Location = New System.Drawing.Point(0, 0)
        Me.pnl_groups.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnl_groups.Name = "pnl_groups"
        Me.pnl_groups.Size = New System.Drawing.Size(977, 124)
        Me.pnl_groups.TabIndex = 5
        '
        'user_groups
        '
        Me.user_groups.Column_Count = 7
        Me.user_groups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.user_groups.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.user_groups.Group_BColor = Nothing
        Me.user_groups.Group_ForeColor = Nothing
        Me.user_groups.Location = New System.Drawing.Point(53, 49)
        Me.user_groups.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.user_groups.Name = "user_groups"
        Me.user_groups.Page_No = 0
        Me.user_groups.Row_Count = 1
        Me.user_groups.Size = New System.Drawing.Size(871, 75)
        Me.user_groups.TabIndex = 2
        Me.user_groups.Text = "Cust_buttons1"
        AddHandler Me.user_groups.Click, AddressOf Me.user_groups_Click_1
        '
        'btn_next_group1
        '
        Me.btn_next_group1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_next_group1.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_next_group1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_next_group1.Location = New System.Drawing.Point(924, 49)
        Me.btn_next_group1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_next_group1.Name = "btn_next_group1"
        Me.btn_next_group1.Size = New System.Drawing.Size(53, 75)
        Me.btn_next_group1.TabIndex = 2
        Me.btn_next_group1.Text = ">"
        Me.btn_next_group1.UseVisualStyleBackColor = False
        '
        'btn_prev_group1
        '
        Me.btn_prev_group1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_prev_group1.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_prev_group1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_prev_group1.Location = New System.Drawing.Point(0, 49)
        Me.btn_prev_group1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_prev_group1.Name = "btn_prev_group1"
        Me.btn_prev_group1.Size = New System.Drawing.Size(53, 75)
        Me.btn_prev_group1.TabIndex = 0
        Me.btn_prev_group1.Text = "<"
        Me.btn_prev_group1.UseVisualStyleBackColor = False
        '
        'tl_groups
        '
        Me.tl_groups.AutoSize = False
        Me.tl_groups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3})
        Me.tl_groups.Location = New System.Drawing.Point(0, 0)
        Me.tl_groups.Name = "tl_groups"
        Me.tl_groups.Size = New System.Drawing.Size(977, 49)
        Me.tl_groups.TabIndex = 3
        Me.tl_groups.Text = "ToolStrip1"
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
        AddHandler Me.ToolStripButton3.Click, AddressOf Me.ToolStripButton3_Click_1
        '
        'usr_hotkeys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnl_items)
        Me.Controls.Add(Me.pnl_groups)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "usr_hotkeys"
        Me.Size = New System.Drawing.Size(977, 421)
        Me.pnl_items.ResumeLayout(False)
        Me.tl_items.ResumeLayout(False)
        Me.tl_items.PerformLayout()
        Me.pnl_groups.ResumeLayout(False)
        Me.tl_groups.ResumeLayout(False)
        Me.tl_groups.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_prev_item1 As System.Windows.Forms.Button
    Public WithEvents user_items As PrisaVex.cust_buttons
    Friend WithEvents pnl_items As System.Windows.Forms.Panel
    Friend WithEvents btn_next_items1 As System.Windows.Forms.Button
    Friend WithEvents pnl_groups As System.Windows.Forms.Panel
    Public WithEvents user_groups As PrisaVex.cust_buttons
    Friend WithEvents btn_next_group1 As System.Windows.Forms.Button
    Friend WithEvents btn_prev_group1 As System.Windows.Forms.Button
    Friend WithEvents tl_groups As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tl_items As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RemoveSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
