<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_dental_patient_historical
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txt_age = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_nationality = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_patient_name = New System.Windows.Forms.TextBox()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tb_payment = New System.Windows.Forms.TabPage()
        Me.dg_payment = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.txt_total_balance = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tb_appointment = New System.Windows.Forms.TabPage()
        Me.dg_appointment = New System.Windows.Forms.DataGridView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.dg_services = New System.Windows.Forms.DataGridView()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tb_payment.SuspendLayout()
        CType(Me.dg_payment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tb_appointment.SuspendLayout()
        CType(Me.dg_appointment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.dg_services, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_edit_customer)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.txt_age)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_nationality)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_patient_name)
        Me.GroupBox1.Controls.Add(Me.txt_code)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1099, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Image = Global.PrisaVex.My.Resources.Resources.icons8_search_161
        Me.Button1.Location = New System.Drawing.Point(655, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(41, 30)
        Me.Button1.TabIndex = 9
        Me.Button1.UseVisualStyleBackColor = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(265, 97)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(49, 17)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Year/s"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(703, 16)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(115, 116)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'txt_age
        '
        Me.txt_age.Location = New System.Drawing.Point(128, 92)
        Me.txt_age.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_age.Name = "txt_age"
        Me.txt_age.ReadOnly = True
        Me.txt_age.Size = New System.Drawing.Size(132, 22)
        Me.txt_age.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 97)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Age"
        '
        'txt_nationality
        '
        Me.txt_nationality.Location = New System.Drawing.Point(128, 60)
        Me.txt_nationality.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_nationality.Name = "txt_nationality"
        Me.txt_nationality.ReadOnly = True
        Me.txt_nationality.Size = New System.Drawing.Size(132, 22)
        Me.txt_nationality.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 65)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Nationality"
        '
        'txt_patient_name
        '
        Me.txt_patient_name.Location = New System.Drawing.Point(264, 28)
        Me.txt_patient_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_patient_name.Name = "txt_patient_name"
        Me.txt_patient_name.ReadOnly = True
        Me.txt_patient_name.Size = New System.Drawing.Size(388, 22)
        Me.txt_patient_name.TabIndex = 2
        '
        'txt_code
        '
        Me.txt_code.Location = New System.Drawing.Point(128, 28)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(132, 22)
        Me.txt_code.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 33)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Patient"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb_payment)
        Me.TabControl1.Controls.Add(Me.tb_appointment)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 140)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1099, 479)
        Me.TabControl1.TabIndex = 1
        '
        'tb_payment
        '
        Me.tb_payment.Controls.Add(Me.dg_payment)
        Me.tb_payment.Controls.Add(Me.Panel1)
        Me.tb_payment.Location = New System.Drawing.Point(4, 25)
        Me.tb_payment.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_payment.Name = "tb_payment"
        Me.tb_payment.Padding = New System.Windows.Forms.Padding(4)
        Me.tb_payment.Size = New System.Drawing.Size(1091, 450)
        Me.tb_payment.TabIndex = 0
        Me.tb_payment.Text = "Payment"
        Me.tb_payment.UseVisualStyleBackColor = True
        '
        'dg_payment
        '
        Me.dg_payment.AllowUserToAddRows = False
        Me.dg_payment.AllowUserToDeleteRows = False
        Me.dg_payment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_payment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_payment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_payment.Location = New System.Drawing.Point(4, 4)
        Me.dg_payment.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_payment.Name = "dg_payment"
        Me.dg_payment.ReadOnly = True
        Me.dg_payment.Size = New System.Drawing.Size(1083, 393)
        Me.dg_payment.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_receipt_voucher)
        Me.Panel1.Controls.Add(Me.txt_total_balance)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(4, 397)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1083, 49)
        Me.Panel1.TabIndex = 1
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(635, 17)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(113, 17)
        Me.lbl_receipt_voucher.TabIndex = 125
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'txt_total_balance
        '
        Me.txt_total_balance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_total_balance.Location = New System.Drawing.Point(918, 12)
        Me.txt_total_balance.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_total_balance.Name = "txt_total_balance"
        Me.txt_total_balance.ReadOnly = True
        Me.txt_total_balance.Size = New System.Drawing.Size(151, 22)
        Me.txt_total_balance.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(788, 17)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Total Balance :"
        '
        'tb_appointment
        '
        Me.tb_appointment.Controls.Add(Me.dg_appointment)
        Me.tb_appointment.Location = New System.Drawing.Point(4, 25)
        Me.tb_appointment.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_appointment.Name = "tb_appointment"
        Me.tb_appointment.Padding = New System.Windows.Forms.Padding(4)
        Me.tb_appointment.Size = New System.Drawing.Size(1091, 450)
        Me.tb_appointment.TabIndex = 1
        Me.tb_appointment.Text = "Appointment"
        Me.tb_appointment.UseVisualStyleBackColor = True
        '
        'dg_appointment
        '
        Me.dg_appointment.AllowUserToAddRows = False
        Me.dg_appointment.AllowUserToDeleteRows = False
        Me.dg_appointment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_appointment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_appointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_appointment.Location = New System.Drawing.Point(4, 4)
        Me.dg_appointment.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_appointment.Name = "dg_appointment"
        Me.dg_appointment.ReadOnly = True
        Me.dg_appointment.Size = New System.Drawing.Size(1083, 442)
        Me.dg_appointment.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dg_services)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1091, 450)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Services"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'dg_services
        '
        Me.dg_services.AllowUserToAddRows = False
        Me.dg_services.AllowUserToDeleteRows = False
        Me.dg_services.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_services.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_services.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_services.Location = New System.Drawing.Point(3, 3)
        Me.dg_services.Name = "dg_services"
        Me.dg_services.ReadOnly = True
        Me.dg_services.RowTemplate.Height = 24
        Me.dg_services.Size = New System.Drawing.Size(1085, 444)
        Me.dg_services.TabIndex = 0
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(553, 54)
        Me.lbl_edit_customer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(99, 17)
        Me.lbl_edit_customer.TabIndex = 128
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Customer Info."
        '
        'frm_dental_patient_historical
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1099, 619)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_dental_patient_historical"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Patient History"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tb_payment.ResumeLayout(False)
        CType(Me.dg_payment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tb_appointment.ResumeLayout(False)
        CType(Me.dg_appointment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dg_services, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_patient_name As TextBox
    Friend WithEvents txt_code As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_nationality As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_age As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tb_payment As TabPage
    Friend WithEvents tb_appointment As TabPage
    Friend WithEvents dg_payment As DataGridView
    Friend WithEvents dg_appointment As DataGridView
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_total_balance As TextBox
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents dg_services As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents lbl_edit_customer As LinkLabel
End Class
