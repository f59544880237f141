<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_cpr_reader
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
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmb_nationality = New System.Windows.Forms.ComboBox()
        Me.txt_id = New System.Windows.Forms.TextBox()
        Me.lbl_cust_id2 = New System.Windows.Forms.Label()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_cust_id = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.dt_date_of_birth = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_mobile1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_blood_group = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_bill_address = New System.Windows.Forms.TextBox()
        Me.txt_company = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmb_gender = New System.Windows.Forms.ComboBox()
        Me.pic_loading = New System.Windows.Forms.PictureBox()
        Me.lbl_please_wait = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtLog = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pic_loading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(12, 452)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(107, 32)
        Me.Button2.TabIndex = 163
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(962, 452)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 32)
        Me.Button1.TabIndex = 162
        Me.Button1.Text = "Import"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(28, 158)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 17)
        Me.Label10.TabIndex = 161
        Me.Label10.Text = "Nationality"
        '
        'cmb_nationality
        '
        Me.cmb_nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_nationality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_nationality.FormattingEnabled = True
        Me.cmb_nationality.Location = New System.Drawing.Point(157, 153)
        Me.cmb_nationality.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_nationality.Name = "cmb_nationality"
        Me.cmb_nationality.Size = New System.Drawing.Size(449, 24)
        Me.cmb_nationality.TabIndex = 160
        '
        'txt_id
        '
        Me.txt_id.Location = New System.Drawing.Point(157, 57)
        Me.txt_id.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_id.Name = "txt_id"
        Me.txt_id.ReadOnly = True
        Me.txt_id.Size = New System.Drawing.Size(183, 22)
        Me.txt_id.TabIndex = 149
        '
        'lbl_cust_id2
        '
        Me.lbl_cust_id2.AutoSize = True
        Me.lbl_cust_id2.Location = New System.Drawing.Point(28, 60)
        Me.lbl_cust_id2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_cust_id2.Name = "lbl_cust_id2"
        Me.lbl_cust_id2.Size = New System.Drawing.Size(104, 17)
        Me.lbl_cust_id2.TabIndex = 159
        Me.lbl_cust_id2.Text = "CPR / Passport"
        '
        'txt_name
        '
        Me.txt_name.Location = New System.Drawing.Point(157, 91)
        Me.txt_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.ReadOnly = True
        Me.txt_name.Size = New System.Drawing.Size(343, 22)
        Me.txt_name.TabIndex = 153
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 94)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 17)
        Me.Label2.TabIndex = 156
        Me.Label2.Text = "Name"
        '
        'lbl_cust_id
        '
        Me.lbl_cust_id.AutoSize = True
        Me.lbl_cust_id.Location = New System.Drawing.Point(28, 27)
        Me.lbl_cust_id.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_cust_id.Name = "lbl_cust_id"
        Me.lbl_cust_id.Size = New System.Drawing.Size(41, 17)
        Me.lbl_cust_id.TabIndex = 154
        Me.lbl_cust_id.Text = "Code"
        '
        'txt_code
        '
        Me.txt_code.Location = New System.Drawing.Point(157, 22)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(183, 22)
        Me.txt_code.TabIndex = 150
        Me.txt_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Location = New System.Drawing.Point(629, 22)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(129, 158)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 151
        Me.PictureBox3.TabStop = False
        '
        'dt_date_of_birth
        '
        Me.dt_date_of_birth.Enabled = False
        Me.dt_date_of_birth.Location = New System.Drawing.Point(157, 215)
        Me.dt_date_of_birth.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_date_of_birth.Name = "dt_date_of_birth"
        Me.dt_date_of_birth.Size = New System.Drawing.Size(259, 22)
        Me.dt_date_of_birth.TabIndex = 157
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 219)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 17)
        Me.Label1.TabIndex = 152
        Me.Label1.Text = "Date Of Birth"
        '
        'txt_mobile1
        '
        Me.txt_mobile1.Location = New System.Drawing.Point(157, 123)
        Me.txt_mobile1.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mobile1.Name = "txt_mobile1"
        Me.txt_mobile1.ReadOnly = True
        Me.txt_mobile1.Size = New System.Drawing.Size(343, 22)
        Me.txt_mobile1.TabIndex = 155
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 128)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 17)
        Me.Label5.TabIndex = 158
        Me.Label5.Text = "Mobile 1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_blood_group)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_bill_address)
        Me.GroupBox1.Controls.Add(Me.txt_company)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.cmb_gender)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmb_nationality)
        Me.GroupBox1.Controls.Add(Me.txt_id)
        Me.GroupBox1.Controls.Add(Me.lbl_cust_id2)
        Me.GroupBox1.Controls.Add(Me.txt_name)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lbl_cust_id)
        Me.GroupBox1.Controls.Add(Me.txt_code)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.dt_date_of_birth)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_mobile1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 69)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(776, 369)
        Me.GroupBox1.TabIndex = 164
        Me.GroupBox1.TabStop = False
        '
        'txt_blood_group
        '
        Me.txt_blood_group.Location = New System.Drawing.Point(157, 186)
        Me.txt_blood_group.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_blood_group.Name = "txt_blood_group"
        Me.txt_blood_group.ReadOnly = True
        Me.txt_blood_group.Size = New System.Drawing.Size(343, 22)
        Me.txt_blood_group.TabIndex = 168
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 191)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 17)
        Me.Label3.TabIndex = 169
        Me.Label3.Text = "Blood Group"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(28, 308)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 17)
        Me.Label8.TabIndex = 167
        Me.Label8.Text = "Adress"
        '
        'txt_bill_address
        '
        Me.txt_bill_address.Location = New System.Drawing.Point(157, 308)
        Me.txt_bill_address.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_bill_address.Multiline = True
        Me.txt_bill_address.Name = "txt_bill_address"
        Me.txt_bill_address.ReadOnly = True
        Me.txt_bill_address.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_bill_address.Size = New System.Drawing.Size(449, 48)
        Me.txt_bill_address.TabIndex = 166
        '
        'txt_company
        '
        Me.txt_company.Location = New System.Drawing.Point(157, 278)
        Me.txt_company.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_company.Name = "txt_company"
        Me.txt_company.ReadOnly = True
        Me.txt_company.Size = New System.Drawing.Size(449, 22)
        Me.txt_company.TabIndex = 164
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 283)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 17)
        Me.Label4.TabIndex = 165
        Me.Label4.Text = "Company Name"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(28, 250)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 17)
        Me.Label20.TabIndex = 162
        Me.Label20.Text = "Gender"
        '
        'cmb_gender
        '
        Me.cmb_gender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_gender.FormattingEnabled = True
        Me.cmb_gender.Items.AddRange(New Object() {"Male", "Female"})
        Me.cmb_gender.Location = New System.Drawing.Point(157, 246)
        Me.cmb_gender.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_gender.Name = "cmb_gender"
        Me.cmb_gender.Size = New System.Drawing.Size(259, 24)
        Me.cmb_gender.TabIndex = 163
        '
        'pic_loading
        '
        Me.pic_loading.BackColor = System.Drawing.Color.Transparent
        Me.pic_loading.Image = My.Resources.Resources.loading_gif
        Me.pic_loading.Location = New System.Drawing.Point(12, 7)
        Me.pic_loading.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pic_loading.Name = "pic_loading"
        Me.pic_loading.Size = New System.Drawing.Size(48, 48)
        Me.pic_loading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_loading.TabIndex = 165
        Me.pic_loading.TabStop = False
        '
        'lbl_please_wait
        '
        Me.lbl_please_wait.AutoSize = True
        Me.lbl_please_wait.Location = New System.Drawing.Point(73, 25)
        Me.lbl_please_wait.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_please_wait.Name = "lbl_please_wait"
        Me.lbl_please_wait.Size = New System.Drawing.Size(107, 17)
        Me.lbl_please_wait.TabIndex = 166
        Me.lbl_please_wait.Text = "Please Wait ....."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_please_wait)
        Me.Panel1.Controls.Add(Me.pic_loading)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1081, 63)
        Me.Panel1.TabIndex = 167
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(794, 69)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(275, 369)
        Me.txtLog.TabIndex = 168
        '
        'frm_cpr_reader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1081, 496)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_cpr_reader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CPR Reader"
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pic_loading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents cmb_nationality As ComboBox
    Friend WithEvents txt_id As TextBox
    Friend WithEvents lbl_cust_id2 As Label
    Friend WithEvents txt_name As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lbl_cust_id As Label
    Friend WithEvents txt_code As TextBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents dt_date_of_birth As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_mobile1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cmb_gender As ComboBox
    Friend WithEvents txt_company As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_bill_address As TextBox
    Friend WithEvents pic_loading As PictureBox
    Friend WithEvents lbl_please_wait As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txt_blood_group As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtLog As TextBox
End Class
