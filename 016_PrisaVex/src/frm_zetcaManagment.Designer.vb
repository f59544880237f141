<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_zetcaManagment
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
        Me.btnZatcaDevice = New System.Windows.Forms.Button()
        Me.cmbDevices = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteZatcaDevice = New System.Windows.Forms.Button()
        Me.btnEditDeviceSettings = New System.Windows.Forms.Button()
        Me.rduplaoded = New System.Windows.Forms.RadioButton()
        Me.rdNon = New System.Windows.Forms.RadioButton()
        Me.rdAll = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.todate = New System.Windows.Forms.DateTimePicker()
        Me.fromdate = New System.Windows.Forms.DateTimePicker()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_upload = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnZatcaDevice
        '
        Me.btnZatcaDevice.Image = My.Resources.Resources.editx24_2
        Me.btnZatcaDevice.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnZatcaDevice.Location = New System.Drawing.Point(744, 18)
        Me.btnZatcaDevice.Name = "btnZatcaDevice"
        Me.btnZatcaDevice.Size = New System.Drawing.Size(158, 40)
        Me.btnZatcaDevice.TabIndex = 0
        Me.btnZatcaDevice.Text = "Zatca Device"
        Me.btnZatcaDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnZatcaDevice.UseVisualStyleBackColor = True
        '
        'cmbDevices
        '
        Me.cmbDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDevices.FormattingEnabled = True
        Me.cmbDevices.Location = New System.Drawing.Point(99, 22)
        Me.cmbDevices.Name = "cmbDevices"
        Me.cmbDevices.Size = New System.Drawing.Size(461, 33)
        Me.cmbDevices.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Device"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnDeleteZatcaDevice)
        Me.GroupBox1.Controls.Add(Me.btnEditDeviceSettings)
        Me.GroupBox1.Controls.Add(Me.rduplaoded)
        Me.GroupBox1.Controls.Add(Me.rdNon)
        Me.GroupBox1.Controls.Add(Me.rdAll)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbDevices)
        Me.GroupBox1.Controls.Add(Me.todate)
        Me.GroupBox1.Controls.Add(Me.btnZatcaDevice)
        Me.GroupBox1.Controls.Add(Me.fromdate)
        Me.GroupBox1.Controls.Add(Me.btn_find)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1106, 172)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'btnDeleteZatcaDevice
        '
        Me.btnDeleteZatcaDevice.Image = My.Resources.Resources.delete16
        Me.btnDeleteZatcaDevice.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteZatcaDevice.Location = New System.Drawing.Point(920, 16)
        Me.btnDeleteZatcaDevice.Name = "btnDeleteZatcaDevice"
        Me.btnDeleteZatcaDevice.Size = New System.Drawing.Size(158, 40)
        Me.btnDeleteZatcaDevice.TabIndex = 18
        Me.btnDeleteZatcaDevice.Text = "Delete Device"
        Me.btnDeleteZatcaDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDeleteZatcaDevice.UseVisualStyleBackColor = True
        '
        'btnEditDeviceSettings
        '
        Me.btnEditDeviceSettings.Image = My.Resources.Resources.icons8_Services_241
        Me.btnEditDeviceSettings.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditDeviceSettings.Location = New System.Drawing.Point(16, 127)
        Me.btnEditDeviceSettings.Name = "btnEditDeviceSettings"
        Me.btnEditDeviceSettings.Size = New System.Drawing.Size(159, 33)
        Me.btnEditDeviceSettings.TabIndex = 17
        Me.btnEditDeviceSettings.Text = "Settings"
        Me.btnEditDeviceSettings.UseVisualStyleBackColor = True
        '
        'rduplaoded
        '
        Me.rduplaoded.AutoSize = True
        Me.rduplaoded.Location = New System.Drawing.Point(808, 128)
        Me.rduplaoded.Name = "rduplaoded"
        Me.rduplaoded.Size = New System.Drawing.Size(119, 20)
        Me.rduplaoded.TabIndex = 16
        Me.rduplaoded.Text = "Uploaded Only"
        Me.rduplaoded.UseVisualStyleBackColor = True
        '
        'rdNon
        '
        Me.rdNon.AutoSize = True
        Me.rdNon.Checked = True
        Me.rdNon.Location = New System.Drawing.Point(963, 128)
        Me.rdNon.Name = "rdNon"
        Me.rdNon.Size = New System.Drawing.Size(113, 20)
        Me.rdNon.TabIndex = 15
        Me.rdNon.TabStop = True
        Me.rdNon.Text = "Not Uploaded"
        Me.rdNon.UseVisualStyleBackColor = True
        '
        'rdAll
        '
        Me.rdAll.AutoSize = True
        Me.rdAll.Location = New System.Drawing.Point(722, 128)
        Me.rdAll.Name = "rdAll"
        Me.rdAll.Size = New System.Drawing.Size(43, 20)
        Me.rdAll.TabIndex = 15
        Me.rdAll.Text = "All"
        Me.rdAll.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.refreshx24
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(568, 18)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(170, 40)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Re-load Devices"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "From Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(474, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "To Date"
        '
        'todate
        '
        Me.todate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.todate.Location = New System.Drawing.Point(550, 78)
        Me.todate.Name = "todate"
        Me.todate.Size = New System.Drawing.Size(365, 30)
        Me.todate.TabIndex = 11
        '
        'fromdate
        '
        Me.fromdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fromdate.Location = New System.Drawing.Point(99, 78)
        Me.fromdate.Name = "fromdate"
        Me.fromdate.Size = New System.Drawing.Size(356, 30)
        Me.fromdate.TabIndex = 10
        '
        'btn_find
        '
        Me.btn_find.Image = My.Resources.Resources.filefind
        Me.btn_find.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_find.Location = New System.Drawing.Point(921, 73)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(158, 40)
        Me.btn_find.TabIndex = 8
        Me.btn_find.Text = "Find Invoices"
        Me.btn_find.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 200)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(1106, 446)
        Me.DataGridView1.TabIndex = 9
        '
        'btn_upload
        '
        Me.btn_upload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_upload.Location = New System.Drawing.Point(902, 652)
        Me.btn_upload.Name = "btn_upload"
        Me.btn_upload.Size = New System.Drawing.Size(216, 37)
        Me.btn_upload.TabIndex = 10
        Me.btn_upload.Text = "Process Upload"
        Me.btn_upload.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 662)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(884, 23)
        Me.ProgressBar1.TabIndex = 11
        '
        'frm_zetcaManagment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1130, 697)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btn_upload)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frm_zetcaManagment"
        Me.Text = "ZATCA Device Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnZatcaDevice As Button
    Friend WithEvents cmbDevices As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents todate As DateTimePicker
    Friend WithEvents fromdate As DateTimePicker
    Friend WithEvents btn_find As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents btn_upload As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Button2 As Button
    Friend WithEvents rdNon As RadioButton
    Friend WithEvents rdAll As RadioButton
    Friend WithEvents rduplaoded As RadioButton
    Friend WithEvents btnEditDeviceSettings As Button
    Friend WithEvents btnDeleteZatcaDevice As Button
End Class
