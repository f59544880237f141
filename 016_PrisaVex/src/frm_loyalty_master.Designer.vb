<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_loyalty_master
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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.closebutton = New System.Windows.Forms.Button()
        Me.listGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.dg_all = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.listGridCard.BodyPanel.SuspendLayout()
        CType(Me.dg_all, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.listGridCard, 0, 1)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 2
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(980, 680)
        Me.mainLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Loyalty master actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(706, 40)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(720, 56)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.Button16)
        Me.actionBar.RightPanel.Controls.Add(Me.closebutton)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(706, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(226, 40)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(956, 56)
        Me.actionBar.TabIndex = 0
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(420, 40)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 24)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(420, 16)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Manage loyalty setups from the list."
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(420, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Loyalty Master"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button16
        '
        Me.Button16.AccessibleName = "New loyalty setup"
        Me.Button16.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Button16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button16.FlatAppearance.BorderSize = 0
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button16.ForeColor = System.Drawing.Color.White
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.Location = New System.Drawing.Point(120, 0)
        Me.Button16.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Button16.MinimumSize = New System.Drawing.Size(106, 40)
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.Button16.Size = New System.Drawing.Size(106, 40)
        Me.Button16.TabIndex = 0
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button16.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button16, "Create a new loyalty setup")
        Me.Button16.UseVisualStyleBackColor = False
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close loyalty master"
        Me.closebutton.BackColor = System.Drawing.Color.White
        Me.closebutton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.closebutton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.closebutton.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.closebutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.closebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.Location = New System.Drawing.Point(4, 0)
        Me.closebutton.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.closebutton.MinimumSize = New System.Drawing.Size(104, 40)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.closebutton.Size = New System.Drawing.Size(104, 40)
        Me.closebutton.TabIndex = 1
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.closebutton, "Close")
        Me.closebutton.UseVisualStyleBackColor = False
        '
        'listGridCard
        '
        Me.listGridCard.AccessibleName = "Loyalty setup list"
        Me.listGridCard.BackColor = System.Drawing.Color.White
        '
        'listGridCard.BodyPanel
        '
        Me.listGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.listGridCard.BodyPanel.Controls.Add(Me.dg_all)
        Me.listGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.listGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.listGridCard.BodyPanel.Name = "contentPanel"
        Me.listGridCard.BodyPanel.Size = New System.Drawing.Size(952, 544)
        Me.listGridCard.BodyPanel.TabIndex = 1
        Me.listGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.listGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.listGridCard.Location = New System.Drawing.Point(12, 78)
        Me.listGridCard.Margin = New System.Windows.Forms.Padding(0)
        Me.listGridCard.MinimumSize = New System.Drawing.Size(720, 260)
        Me.listGridCard.Name = "listGridCard"
        Me.listGridCard.Size = New System.Drawing.Size(956, 590)
        Me.listGridCard.SummaryText = "Records: 0"
        Me.listGridCard.TabIndex = 1
        Me.listGridCard.Title = "Loyalty Setups"
        '
        'dg_all
        '
        Me.dg_all.AllowUserToAddRows = False
        Me.dg_all.AllowUserToDeleteRows = False
        Me.dg_all.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_all.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_all.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_all.Location = New System.Drawing.Point(0, 0)
        Me.dg_all.Margin = New System.Windows.Forms.Padding(0)
        Me.dg_all.Name = "dg_all"
        Me.dg_all.ReadOnly = True
        Me.dg_all.RowHeadersVisible = False
        Me.dg_all.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg_all.Size = New System.Drawing.Size(952, 544)
        Me.dg_all.TabIndex = 0
        '
        'frm_loyalty_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.closebutton
        Me.ClientSize = New System.Drawing.Size(980, 680)
        Me.Controls.Add(Me.mainLayout)
        Me.MinimumSize = New System.Drawing.Size(840, 620)
        Me.Name = "frm_loyalty_master"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Loyalty Master"
        Me.mainLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.listGridCard.BodyPanel.ResumeLayout(False)
        CType(Me.dg_all, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents Button16 As Button
    Friend WithEvents closebutton As Button
    Friend WithEvents listGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents dg_all As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
End Class
