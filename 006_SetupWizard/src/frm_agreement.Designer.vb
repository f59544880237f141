<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_agreement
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_next = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.HeaderStagePanel = New System.Windows.Forms.Panel()
        Me.HeaderStageLabel = New System.Windows.Forms.Label()
        Me.HeaderSubtitleLabel = New System.Windows.Forms.Label()
        Me.HeaderTitleLabel = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PictureBox1.SuspendLayout()
        Me.HeaderStagePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_cancel)
        Me.GroupBox1.Controls.Add(Me.btn_next)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 363)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(594, 58)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 19)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(90, 27)
        Me.btn_cancel.TabIndex = 1
        Me.btn_cancel.Text = "Back"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_next
        '
        Me.btn_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_next.Location = New System.Drawing.Point(492, 19)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(90, 27)
        Me.btn_next.TabIndex = 0
        Me.btn_next.Text = "Next"
        Me.btn_next.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.PictureBox1.Controls.Add(Me.HeaderStagePanel)
        Me.PictureBox1.Controls.Add(Me.HeaderSubtitleLabel)
        Me.PictureBox1.Controls.Add(Me.HeaderTitleLabel)
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(594, 80)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'HeaderStagePanel
        '
        Me.HeaderStagePanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderStagePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.HeaderStagePanel.Controls.Add(Me.HeaderStageLabel)
        Me.HeaderStagePanel.Location = New System.Drawing.Point(484, 25)
        Me.HeaderStagePanel.Name = "HeaderStagePanel"
        Me.HeaderStagePanel.Size = New System.Drawing.Size(98, 28)
        Me.HeaderStagePanel.TabIndex = 92
        '
        'HeaderStageLabel
        '
        Me.HeaderStageLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderStageLabel.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderStageLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.HeaderStageLabel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderStageLabel.Name = "HeaderStageLabel"
        Me.HeaderStageLabel.Size = New System.Drawing.Size(98, 28)
        Me.HeaderStageLabel.TabIndex = 0
        Me.HeaderStageLabel.Text = "STEP 2 OF 6"
        Me.HeaderStageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HeaderSubtitleLabel
        '
        Me.HeaderSubtitleLabel.AutoSize = True
        Me.HeaderSubtitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderSubtitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.HeaderSubtitleLabel.Location = New System.Drawing.Point(31, 50)
        Me.HeaderSubtitleLabel.Name = "HeaderSubtitleLabel"
        Me.HeaderSubtitleLabel.Size = New System.Drawing.Size(108, 15)
        Me.HeaderSubtitleLabel.TabIndex = 91
        Me.HeaderSubtitleLabel.Text = "License Agreement"
        '
        'HeaderTitleLabel
        '
        Me.HeaderTitleLabel.AutoSize = True
        Me.HeaderTitleLabel.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderTitleLabel.ForeColor = System.Drawing.Color.White
        Me.HeaderTitleLabel.Location = New System.Drawing.Point(28, 14)
        Me.HeaderTitleLabel.Name = "HeaderTitleLabel"
        Me.HeaderTitleLabel.Size = New System.Drawing.Size(347, 32)
        Me.HeaderTitleLabel.TabIndex = 90
        Me.HeaderTitleLabel.Text = "Northwind ERP Softwares"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 97)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(575, 220)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'Label1
        '
        Me.Label1.Image = My.Resources.Resources.HelpUs
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(10, 328)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(446, 37)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "If you press next, it is mean you accept agreemnt ."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frm_agreement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 421)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_agreement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Agrement License"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PictureBox1.ResumeLayout(False)
        Me.PictureBox1.PerformLayout()
        Me.HeaderStagePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_next As Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents HeaderTitleLabel As Label
    Friend WithEvents HeaderSubtitleLabel As Label
    Friend WithEvents HeaderStagePanel As Panel
    Friend WithEvents HeaderStageLabel As Label
End Class
