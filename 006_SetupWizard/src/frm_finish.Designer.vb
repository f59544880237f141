<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_finish
    Inherits System.Windows.Forms.Form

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
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.StepBadgePanel = New System.Windows.Forms.Panel()
        Me.StepBadgeLabel = New System.Windows.Forms.Label()
        Me.HeaderSubtitleLabel = New System.Windows.Forms.Label()
        Me.HeaderTitleLabel = New System.Windows.Forms.Label()
        Me.HeaderAccentPanel = New System.Windows.Forms.Panel()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.btn_next = New System.Windows.Forms.Button()
        Me.BodyPanel = New System.Windows.Forms.Panel()
        Me.CheckIconPanel = New System.Windows.Forms.Panel()
        Me.CheckIconLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BodySubtitleLabel = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.HeaderPanel.SuspendLayout()
        Me.StepBadgePanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.BodyPanel.SuspendLayout()
        Me.CheckIconPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.HeaderPanel.Controls.Add(Me.StepBadgePanel)
        Me.HeaderPanel.Controls.Add(Me.HeaderSubtitleLabel)
        Me.HeaderPanel.Controls.Add(Me.HeaderTitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Padding = New System.Windows.Forms.Padding(30, 18, 30, 0)
        Me.HeaderPanel.Size = New System.Drawing.Size(640, 96)
        Me.HeaderPanel.TabIndex = 0
        '
        'StepBadgePanel
        '
        Me.StepBadgePanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StepBadgePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.StepBadgePanel.Controls.Add(Me.StepBadgeLabel)
        Me.StepBadgePanel.Location = New System.Drawing.Point(504, 30)
        Me.StepBadgePanel.Name = "StepBadgePanel"
        Me.StepBadgePanel.Size = New System.Drawing.Size(106, 30)
        Me.StepBadgePanel.TabIndex = 2
        '
        'StepBadgeLabel
        '
        Me.StepBadgeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StepBadgeLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepBadgeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.StepBadgeLabel.Location = New System.Drawing.Point(0, 0)
        Me.StepBadgeLabel.Name = "StepBadgeLabel"
        Me.StepBadgeLabel.Size = New System.Drawing.Size(106, 30)
        Me.StepBadgeLabel.TabIndex = 0
        Me.StepBadgeLabel.Text = "FINAL STEP"
        Me.StepBadgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HeaderSubtitleLabel
        '
        Me.HeaderSubtitleLabel.AutoSize = True
        Me.HeaderSubtitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderSubtitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.HeaderSubtitleLabel.Location = New System.Drawing.Point(32, 56)
        Me.HeaderSubtitleLabel.Name = "HeaderSubtitleLabel"
        Me.HeaderSubtitleLabel.Size = New System.Drawing.Size(122, 15)
        Me.HeaderSubtitleLabel.TabIndex = 1
        Me.HeaderSubtitleLabel.Text = "Installation Complete"
        '
        'HeaderTitleLabel
        '
        Me.HeaderTitleLabel.AutoSize = True
        Me.HeaderTitleLabel.Font = New System.Drawing.Font("Segoe UI", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderTitleLabel.ForeColor = System.Drawing.Color.White
        Me.HeaderTitleLabel.Location = New System.Drawing.Point(28, 18)
        Me.HeaderTitleLabel.Name = "HeaderTitleLabel"
        Me.HeaderTitleLabel.Size = New System.Drawing.Size(372, 37)
        Me.HeaderTitleLabel.TabIndex = 0
        Me.HeaderTitleLabel.Text = "Max Solutions ERP Softwares"
        '
        'HeaderAccentPanel
        '
        Me.HeaderAccentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.HeaderAccentPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderAccentPanel.Location = New System.Drawing.Point(0, 96)
        Me.HeaderAccentPanel.Name = "HeaderAccentPanel"
        Me.HeaderAccentPanel.Size = New System.Drawing.Size(640, 8)
        Me.HeaderAccentPanel.TabIndex = 1
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.FooterPanel.Controls.Add(Me.btn_next)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 360)
        Me.FooterPanel.Name = "FooterPanel"
        Me.FooterPanel.Padding = New System.Windows.Forms.Padding(18, 8, 18, 8)
        Me.FooterPanel.Size = New System.Drawing.Size(640, 48)
        Me.FooterPanel.TabIndex = 3
        '
        'btn_next
        '
        Me.btn_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_next.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_next.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_next.FlatAppearance.BorderSize = 0
        Me.btn_next.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_next.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_next.ForeColor = System.Drawing.Color.White
        Me.btn_next.Location = New System.Drawing.Point(518, 10)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(104, 30)
        Me.btn_next.TabIndex = 0
        Me.btn_next.Text = "Close"
        Me.btn_next.UseVisualStyleBackColor = False
        '
        'BodyPanel
        '
        Me.BodyPanel.BackColor = System.Drawing.Color.White
        Me.BodyPanel.Controls.Add(Me.CheckIconPanel)
        Me.BodyPanel.Controls.Add(Me.Label1)
        Me.BodyPanel.Controls.Add(Me.BodySubtitleLabel)
        Me.BodyPanel.Controls.Add(Me.CheckBox1)
        Me.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BodyPanel.Location = New System.Drawing.Point(0, 104)
        Me.BodyPanel.Name = "BodyPanel"
        Me.BodyPanel.Size = New System.Drawing.Size(640, 256)
        Me.BodyPanel.TabIndex = 2
        '
        'CheckIconPanel
        '
        Me.CheckIconPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CheckIconPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.CheckIconPanel.Controls.Add(Me.CheckIconLabel)
        Me.CheckIconPanel.Location = New System.Drawing.Point(294, 42)
        Me.CheckIconPanel.Name = "CheckIconPanel"
        Me.CheckIconPanel.Size = New System.Drawing.Size(52, 52)
        Me.CheckIconPanel.TabIndex = 0
        '
        'CheckIconLabel
        '
        Me.CheckIconLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckIconLabel.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckIconLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckIconLabel.Location = New System.Drawing.Point(0, 0)
        Me.CheckIconLabel.Name = "CheckIconLabel"
        Me.CheckIconLabel.Size = New System.Drawing.Size(52, 52)
        Me.CheckIconLabel.TabIndex = 0
        Me.CheckIconLabel.Text = "✓"
        Me.CheckIconLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(55, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(530, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Max Solutions ERP Softwares was installed successfully."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BodySubtitleLabel
        '
        Me.BodySubtitleLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BodySubtitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BodySubtitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(101, Byte), Integer))
        Me.BodySubtitleLabel.Location = New System.Drawing.Point(75, 147)
        Me.BodySubtitleLabel.Name = "BodySubtitleLabel"
        Me.BodySubtitleLabel.Size = New System.Drawing.Size(490, 22)
        Me.BodySubtitleLabel.TabIndex = 2
        Me.BodySubtitleLabel.Text = "Your workstation is ready to run the ERP system."
        Me.BodySubtitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(101, Byte), Integer))
        Me.CheckBox1.Location = New System.Drawing.Point(210, 190)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(221, 19)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Run PrisaVex after closing setup"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frm_finish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 408)
        Me.Controls.Add(Me.BodyPanel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderAccentPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(656, 447)
        Me.Name = "frm_finish"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Max Solutions ERP Softwares Setup - Complete"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.StepBadgePanel.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.BodyPanel.ResumeLayout(False)
        Me.BodyPanel.PerformLayout()
        Me.CheckIconPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents HeaderPanel As Panel
    Friend WithEvents StepBadgePanel As Panel
    Friend WithEvents StepBadgeLabel As Label
    Friend WithEvents HeaderSubtitleLabel As Label
    Friend WithEvents HeaderTitleLabel As Label
    Friend WithEvents HeaderAccentPanel As Panel
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents btn_next As Button
    Friend WithEvents BodyPanel As Panel
    Friend WithEvents CheckIconPanel As Panel
    Friend WithEvents CheckIconLabel As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents BodySubtitleLabel As Label
    Friend WithEvents CheckBox1 As CheckBox
End Class
