<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_acc_cheques_clearing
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_cleared = New System.Windows.Forms.CheckBox()
        Me.chk_non_cleared = New System.Windows.Forms.CheckBox()
        Me.chk_rejected = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_credit_card = New System.Windows.Forms.CheckBox()
        Me.chk_cheques = New System.Windows.Forms.CheckBox()
        Me.chk_transfer = New System.Windows.Forms.CheckBox()
        Me.chk_returned = New System.Windows.Forms.CheckBox()
        Me.dg_summary = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button10, Me.closebutton, Me.Button15, Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1047, 54)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 51)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton1.Image = My.Resources.Resources.oticketnumber
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(69, 51)
        Me.ToolStripButton1.Text = "Filter"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton2.Image = My.Resources.Resources.unholdbill24
        Me.ToolStripButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(77, 51)
        Me.ToolStripButton2.Text = "Options"
        Me.ToolStripButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton2.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1047, 253)
        Me.DataGridView1.TabIndex = 5
        '
        'dt_from
        '
        Me.dt_from.Enabled = False
        Me.dt_from.Location = New System.Drawing.Point(139, 19)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(158, 20)
        Me.dt_from.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From Date"
        '
        'dt_to
        '
        Me.dt_to.Enabled = False
        Me.dt_to.Location = New System.Drawing.Point(429, 19)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(158, 20)
        Me.dt_to.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(356, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To Date"
        '
        'chk_cleared
        '
        Me.chk_cleared.AutoSize = True
        Me.chk_cleared.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chk_cleared.Enabled = False
        Me.chk_cleared.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chk_cleared.Location = New System.Drawing.Point(268, 45)
        Me.chk_cleared.Name = "chk_cleared"
        Me.chk_cleared.Size = New System.Drawing.Size(61, 17)
        Me.chk_cleared.TabIndex = 4
        Me.chk_cleared.Text = "Cleared"
        Me.chk_cleared.UseVisualStyleBackColor = False
        '
        'chk_non_cleared
        '
        Me.chk_non_cleared.AutoSize = True
        Me.chk_non_cleared.BackColor = System.Drawing.Color.White
        Me.chk_non_cleared.Enabled = False
        Me.chk_non_cleared.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chk_non_cleared.Location = New System.Drawing.Point(139, 45)
        Me.chk_non_cleared.Name = "chk_non_cleared"
        Me.chk_non_cleared.Size = New System.Drawing.Size(83, 17)
        Me.chk_non_cleared.TabIndex = 4
        Me.chk_non_cleared.Text = "Non Cleared"
        Me.chk_non_cleared.UseVisualStyleBackColor = False
        '
        'chk_rejected
        '
        Me.chk_rejected.AutoSize = True
        Me.chk_rejected.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chk_rejected.Enabled = False
        Me.chk_rejected.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chk_rejected.Location = New System.Drawing.Point(376, 45)
        Me.chk_rejected.Name = "chk_rejected"
        Me.chk_rejected.Size = New System.Drawing.Size(67, 17)
        Me.chk_rejected.TabIndex = 4
        Me.chk_rejected.Text = "Rejected"
        Me.chk_rejected.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chk_credit_card)
        Me.GroupBox1.Controls.Add(Me.chk_cheques)
        Me.GroupBox1.Controls.Add(Me.chk_transfer)
        Me.GroupBox1.Controls.Add(Me.chk_returned)
        Me.GroupBox1.Controls.Add(Me.chk_non_cleared)
        Me.GroupBox1.Controls.Add(Me.chk_cleared)
        Me.GroupBox1.Controls.Add(Me.chk_rejected)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dt_to)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dt_from)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(618, 101)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'chk_credit_card
        '
        Me.chk_credit_card.AutoSize = True
        Me.chk_credit_card.Enabled = False
        Me.chk_credit_card.Location = New System.Drawing.Point(376, 68)
        Me.chk_credit_card.Name = "chk_credit_card"
        Me.chk_credit_card.Size = New System.Drawing.Size(81, 17)
        Me.chk_credit_card.TabIndex = 9
        Me.chk_credit_card.Text = "Credit Card"
        Me.chk_credit_card.UseVisualStyleBackColor = True
        '
        'chk_cheques
        '
        Me.chk_cheques.AutoSize = True
        Me.chk_cheques.Enabled = False
        Me.chk_cheques.Location = New System.Drawing.Point(139, 68)
        Me.chk_cheques.Name = "chk_cheques"
        Me.chk_cheques.Size = New System.Drawing.Size(68, 17)
        Me.chk_cheques.TabIndex = 10
        Me.chk_cheques.Text = "Cheques"
        Me.chk_cheques.UseVisualStyleBackColor = True
        '
        'chk_transfer
        '
        Me.chk_transfer.AutoSize = True
        Me.chk_transfer.Enabled = False
        Me.chk_transfer.Location = New System.Drawing.Point(268, 68)
        Me.chk_transfer.Name = "chk_transfer"
        Me.chk_transfer.Size = New System.Drawing.Size(67, 17)
        Me.chk_transfer.TabIndex = 11
        Me.chk_transfer.Text = "Transfer"
        Me.chk_transfer.UseVisualStyleBackColor = True
        '
        'chk_returned
        '
        Me.chk_returned.AutoSize = True
        Me.chk_returned.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_returned.Enabled = False
        Me.chk_returned.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chk_returned.Location = New System.Drawing.Point(498, 45)
        Me.chk_returned.Name = "chk_returned"
        Me.chk_returned.Size = New System.Drawing.Size(69, 17)
        Me.chk_returned.TabIndex = 11
        Me.chk_returned.Text = "Returned"
        Me.chk_returned.UseVisualStyleBackColor = False
        '
        'dg_summary
        '
        Me.dg_summary.AllowUserToAddRows = False
        Me.dg_summary.AllowUserToDeleteRows = False
        Me.dg_summary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_summary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_summary.Location = New System.Drawing.Point(3, 16)
        Me.dg_summary.Name = "dg_summary"
        Me.dg_summary.ReadOnly = True
        Me.dg_summary.RowHeadersVisible = False
        Me.dg_summary.Size = New System.Drawing.Size(398, 82)
        Me.dg_summary.TabIndex = 15
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.dg_summary)
        Me.GroupBox2.Location = New System.Drawing.Point(631, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(404, 101)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Summary"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 54)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1047, 375)
        Me.SplitContainer1.SplitterDistance = 112
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 13
        '
        'frm_acc_cheques_clearing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1047, 429)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frm_acc_cheques_clearing"
        Me.Text = "Payment Clearing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents dt_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dt_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk_cleared As System.Windows.Forms.CheckBox
    Friend WithEvents chk_non_cleared As System.Windows.Forms.CheckBox
    Friend WithEvents chk_rejected As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents chk_returned As System.Windows.Forms.CheckBox
    Friend WithEvents dg_summary As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_credit_card As System.Windows.Forms.CheckBox
    Friend WithEvents chk_cheques As System.Windows.Forms.CheckBox
    Friend WithEvents chk_transfer As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
