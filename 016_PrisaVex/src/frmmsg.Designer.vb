<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmsg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_copy_message = New System.Windows.Forms.Button()
        Me.btn_no = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_yes = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.IconLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.alertPic = New System.Windows.Forms.PictureBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.messageText = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ActionLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CopyButtonPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.IconLayoutPanel.SuspendLayout()
        CType(Me.alertPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ActionLayoutPanel.SuspendLayout()
        Me.CopyButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_ok
        '
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ok.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ok.Location = New System.Drawing.Point(390, 4)
        Me.btn_ok.Margin = New System.Windows.Forms.Padding(6, 4, 0, 4)
        Me.btn_ok.MinimumSize = New System.Drawing.Size(104, 38)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(112, 38)
        Me.btn_ok.TabIndex = 2
        Me.btn_ok.Text = "Ok"
        Me.btn_ok.UseVisualStyleBackColor = False
        Me.btn_ok.Visible = False
        '
        'btn_copy_message
        '
        Me.btn_copy_message.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_copy_message.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_copy_message.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_copy_message.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_copy_message.Location = New System.Drawing.Point(0, 0)
        Me.btn_copy_message.Margin = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.btn_copy_message.MinimumSize = New System.Drawing.Size(140, 38)
        Me.btn_copy_message.Name = "btn_copy_message"
        Me.btn_copy_message.Size = New System.Drawing.Size(152, 38)
        Me.btn_copy_message.TabIndex = 0
        Me.btn_copy_message.Text = "Copy Message"
        Me.btn_copy_message.UseVisualStyleBackColor = False
        '
        'btn_no
        '
        Me.btn_no.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_no.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_no.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_no.Location = New System.Drawing.Point(514, 4)
        Me.btn_no.Margin = New System.Windows.Forms.Padding(6, 4, 0, 4)
        Me.btn_no.MinimumSize = New System.Drawing.Size(104, 38)
        Me.btn_no.Name = "btn_no"
        Me.btn_no.Size = New System.Drawing.Size(112, 38)
        Me.btn_no.TabIndex = 3
        Me.btn_no.Text = "No"
        Me.btn_no.UseVisualStyleBackColor = False
        Me.btn_no.Visible = False
        '
        'btn_cancel
        '
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_cancel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_cancel.Location = New System.Drawing.Point(638, 4)
        Me.btn_cancel.Margin = New System.Windows.Forms.Padding(6, 4, 0, 4)
        Me.btn_cancel.MinimumSize = New System.Drawing.Size(104, 38)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(112, 38)
        Me.btn_cancel.TabIndex = 4
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = False
        Me.btn_cancel.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_yes)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_ok)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_no)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_cancel)
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(298, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(282, 46)
        Me.FlowLayoutPanel1.TabIndex = 1
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'btn_yes
        '
        Me.btn_yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btn_yes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_yes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yes.Location = New System.Drawing.Point(266, 4)
        Me.btn_yes.Margin = New System.Windows.Forms.Padding(6, 4, 0, 4)
        Me.btn_yes.MinimumSize = New System.Drawing.Size(104, 38)
        Me.btn_yes.Name = "btn_yes"
        Me.btn_yes.Size = New System.Drawing.Size(112, 38)
        Me.btn_yes.TabIndex = 1
        Me.btn_yes.Text = "Yes"
        Me.btn_yes.UseVisualStyleBackColor = False
        Me.btn_yes.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(30, 20, 30, 8)
        Me.Panel1.Size = New System.Drawing.Size(640, 284)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.IconLayoutPanel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(30, 20)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(580, 250)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'IconLayoutPanel
        '
        Me.IconLayoutPanel.BackColor = System.Drawing.Color.White
        Me.IconLayoutPanel.ColumnCount = 2
        Me.IconLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.IconLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.IconLayoutPanel.Controls.Add(Me.alertPic, 0, 0)
        Me.IconLayoutPanel.Controls.Add(Me.lblTitle, 1, 0)
        Me.IconLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IconLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.IconLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.IconLayoutPanel.Name = "IconLayoutPanel"
        Me.IconLayoutPanel.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.IconLayoutPanel.RowCount = 1
        Me.IconLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.IconLayoutPanel.Size = New System.Drawing.Size(580, 66)
        Me.IconLayoutPanel.TabIndex = 0
        '
        'alertPic
        '
        Me.alertPic.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.alertPic.Location = New System.Drawing.Point(9, 6)
        Me.alertPic.Name = "alertPic"
        Me.alertPic.Size = New System.Drawing.Size(56, 56)
        Me.alertPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.alertPic.TabIndex = 0
        Me.alertPic.TabStop = False
        '
        'lblTime
        '
        Me.lblTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTime.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.lblTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblTime.Location = New System.Drawing.Point(9, 132)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(86, 68)
        Me.lblTime.TabIndex = 1
        Me.lblTime.Text = "..."
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTime.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 14.5!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(74, 2)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(506, 64)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Message"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.UseMnemonic = False
        '
        'Panel3
        '
        Me.Panel3.AutoScroll = True
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Panel3.Controls.Add(Me.messageText)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 76)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(22, 14, 22, 14)
        Me.Panel3.Size = New System.Drawing.Size(580, 174)
        Me.Panel3.TabIndex = 2
        '
        'messageText
        '
        Me.messageText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.messageText.Font = New System.Drawing.Font("Segoe UI", 10.75!, System.Drawing.FontStyle.Regular)
        Me.messageText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.messageText.Location = New System.Drawing.Point(22, 14)
        Me.messageText.Name = "messageText"
        Me.messageText.Size = New System.Drawing.Size(536, 146)
        Me.messageText.TabIndex = 0
        Me.messageText.Text = "..."
        Me.messageText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.messageText.UseMnemonic = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.ActionLayoutPanel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 284)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(30, 10, 30, 18)
        Me.Panel2.Size = New System.Drawing.Size(640, 74)
        Me.Panel2.TabIndex = 1
        '
        'ActionLayoutPanel
        '
        Me.ActionLayoutPanel.ColumnCount = 3
        Me.ActionLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.ActionLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ActionLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.ActionLayoutPanel.Controls.Add(Me.CopyButtonPanel, 0, 0)
        Me.ActionLayoutPanel.Controls.Add(Me.FlowLayoutPanel1, 2, 0)
        Me.ActionLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActionLayoutPanel.Location = New System.Drawing.Point(30, 10)
        Me.ActionLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ActionLayoutPanel.Name = "ActionLayoutPanel"
        Me.ActionLayoutPanel.RowCount = 1
        Me.ActionLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ActionLayoutPanel.Size = New System.Drawing.Size(580, 46)
        Me.ActionLayoutPanel.TabIndex = 0
        '
        'CopyButtonPanel
        '
        Me.CopyButtonPanel.Controls.Add(Me.btn_copy_message)
        Me.CopyButtonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CopyButtonPanel.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.CopyButtonPanel.Location = New System.Drawing.Point(0, 0)
        Me.CopyButtonPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CopyButtonPanel.Name = "CopyButtonPanel"
        Me.CopyButtonPanel.Padding = New System.Windows.Forms.Padding(0)
        Me.CopyButtonPanel.Size = New System.Drawing.Size(170, 46)
        Me.CopyButtonPanel.TabIndex = 0
        Me.CopyButtonPanel.WrapContents = False
        '
        'frmmsg
        '
        Me.AcceptButton = Me.btn_ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 358)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(520, 300)
        Me.Name = "frmmsg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Message"
        Me.TopMost = True
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.IconLayoutPanel.ResumeLayout(False)
        CType(Me.alertPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ActionLayoutPanel.ResumeLayout(False)
        Me.CopyButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btn_no As Button
    Friend WithEvents btn_ok As Button
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_copy_message As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btn_yes As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents alertPic As PictureBox
    Friend WithEvents lblTime As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents messageText As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents IconLayoutPanel As TableLayoutPanel
    Friend WithEvents ActionLayoutPanel As TableLayoutPanel
    Friend WithEvents CopyButtonPanel As FlowLayoutPanel
End Class
