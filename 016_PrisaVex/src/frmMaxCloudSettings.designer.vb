<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMaxCloudSettings
    Inherits System.Windows.Forms.Form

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
        Me.btnUploadMenu = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDeviceRef = New System.Windows.Forms.TextBox()
        Me.txtCompanyKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.btnwaiterQR = New System.Windows.Forms.Button()
        Me.btnQR = New System.Windows.Forms.Button()
        Me.btnCancelUpload = New System.Windows.Forms.Button()
        Me.lblUploadStatus = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtWaiterQR = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnUploadMenu
        '
        Me.btnUploadMenu.Image = My.Resources.Resources.UpArrow32
        Me.btnUploadMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUploadMenu.Location = New System.Drawing.Point(312, 260)
        Me.btnUploadMenu.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnUploadMenu.Name = "btnUploadMenu"
        Me.btnUploadMenu.Size = New System.Drawing.Size(185, 97)
        Me.btnUploadMenu.TabIndex = 1
        Me.btnUploadMenu.Text = "Upload Menu"
        Me.btnUploadMenu.UseVisualStyleBackColor = True
        '
        'btnRegister
        '
        Me.btnRegister.Image = My.Resources.Resources.report64
        Me.btnRegister.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegister.Location = New System.Drawing.Point(108, 260)
        Me.btnRegister.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(185, 97)
        Me.btnRegister.TabIndex = 0
        Me.btnRegister.Text = "Register New"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 54)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Device Ref."
        '
        'txtDeviceRef
        '
        Me.txtDeviceRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeviceRef.Location = New System.Drawing.Point(102, 52)
        Me.txtDeviceRef.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtDeviceRef.Name = "txtDeviceRef"
        Me.txtDeviceRef.ReadOnly = True
        Me.txtDeviceRef.Size = New System.Drawing.Size(475, 20)
        Me.txtDeviceRef.TabIndex = 2
        '
        'txtCompanyKey
        '
        Me.txtCompanyKey.Location = New System.Drawing.Point(102, 104)
        Me.txtCompanyKey.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtCompanyKey.Name = "txtCompanyKey"
        Me.txtCompanyKey.ReadOnly = True
        Me.txtCompanyKey.Size = New System.Drawing.Size(175, 20)
        Me.txtCompanyKey.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 108)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Company Key"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.btnwaiterQR)
        Me.GroupBox1.Controls.Add(Me.btnQR)
        Me.GroupBox1.Controls.Add(Me.btnCancelUpload)
        Me.GroupBox1.Controls.Add(Me.lblUploadStatus)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.txtWaiterQR)
        Me.GroupBox1.Controls.Add(Me.btnUploadMenu)
        Me.GroupBox1.Controls.Add(Me.txtCompanyKey)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnRegister)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDeviceRef)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(586, 434)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(102, 188)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(123, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "View Menu | عرض القائمة"
        '
        'btnwaiterQR
        '
        Me.btnwaiterQR.Image = My.Resources.Resources.scanDevice24
        Me.btnwaiterQR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnwaiterQR.Location = New System.Drawing.Point(450, 156)
        Me.btnwaiterQR.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnwaiterQR.Name = "btnwaiterQR"
        Me.btnwaiterQR.Size = New System.Drawing.Size(102, 39)
        Me.btnwaiterQR.TabIndex = 6
        Me.btnwaiterQR.Text = "Scan QR"
        Me.btnwaiterQR.UseVisualStyleBackColor = True
        '
        'btnQR
        '
        Me.btnQR.Image = My.Resources.Resources.scanDevice24
        Me.btnQR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQR.Location = New System.Drawing.Point(282, 95)
        Me.btnQR.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnQR.Name = "btnQR"
        Me.btnQR.Size = New System.Drawing.Size(102, 39)
        Me.btnQR.TabIndex = 6
        Me.btnQR.Text = "Scan QR"
        Me.btnQR.UseVisualStyleBackColor = True
        '
        'btnCancelUpload
        '
        Me.btnCancelUpload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelUpload.Enabled = False
        Me.btnCancelUpload.Location = New System.Drawing.Point(492, 375)
        Me.btnCancelUpload.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnCancelUpload.Name = "btnCancelUpload"
        Me.btnCancelUpload.Size = New System.Drawing.Size(84, 24)
        Me.btnCancelUpload.TabIndex = 9
        Me.btnCancelUpload.Text = "Cancel"
        Me.btnCancelUpload.UseVisualStyleBackColor = True
        '
        'lblUploadStatus
        '
        Me.lblUploadStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUploadStatus.AutoSize = True
        Me.lblUploadStatus.Location = New System.Drawing.Point(6, 384)
        Me.lblUploadStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUploadStatus.Name = "lblUploadStatus"
        Me.lblUploadStatus.Size = New System.Drawing.Size(78, 13)
        Me.lblUploadStatus.TabIndex = 8
        Me.lblUploadStatus.Text = "Ready to sync."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 404)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(570, 19)
        Me.ProgressBar1.TabIndex = 5
        '
        'txtWaiterQR
        '
        Me.txtWaiterQR.Location = New System.Drawing.Point(102, 167)
        Me.txtWaiterQR.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtWaiterQR.Name = "txtWaiterQR"
        Me.txtWaiterQR.ReadOnly = True
        Me.txtWaiterQR.Size = New System.Drawing.Size(343, 20)
        Me.txtWaiterQR.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 169)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Waiter QR"
        '
        'frmMaxCloudSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 451)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmMaxCloudSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Digital Menu"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnUploadMenu As Button
    Friend WithEvents btnRegister As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtDeviceRef As TextBox
    Friend WithEvents txtCompanyKey As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents btnQR As Button
    Friend WithEvents btnwaiterQR As Button
    Friend WithEvents txtWaiterQR As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents lblUploadStatus As Label
    Friend WithEvents btnCancelUpload As Button
End Class
