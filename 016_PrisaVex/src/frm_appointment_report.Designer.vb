<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_appointment_report
    Inherits PrisaVex.MyFrmStyle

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
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.rd_per_page = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_Canceled = New System.Windows.Forms.CheckBox()
        Me.chk_paid = New System.Windows.Forms.CheckBox()
        Me.chk_open = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmb_paper_size = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(150, 19)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(121, 24)
        Me.MaskedTextBox1.TabIndex = 40
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "From Date"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(10, 275)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(99, 35)
        Me.Button2.TabIndex = 43
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(416, 275)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 35)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "Print"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(150, 49)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(121, 24)
        Me.MaskedTextBox2.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "To Date"
        '
        'cmb_users
        '
        Me.cmb_users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(150, 140)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(321, 21)
        Me.cmb_users.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Employee"
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Checked = True
        Me.rd_summary.Location = New System.Drawing.Point(150, 209)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(103, 17)
        Me.rd_summary.TabIndex = 64
        Me.rd_summary.TabStop = True
        Me.rd_summary.Text = "Summary Report"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'rd_per_page
        '
        Me.rd_per_page.AutoSize = True
        Me.rd_per_page.Location = New System.Drawing.Point(271, 209)
        Me.rd_per_page.Name = "rd_per_page"
        Me.rd_per_page.Size = New System.Drawing.Size(145, 17)
        Me.rd_per_page.TabIndex = 65
        Me.rd_per_page.Text = "Page For Each Employee"
        Me.rd_per_page.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_Canceled)
        Me.GroupBox1.Controls.Add(Me.chk_paid)
        Me.GroupBox1.Controls.Add(Me.chk_open)
        Me.GroupBox1.Location = New System.Drawing.Point(150, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(321, 46)
        Me.GroupBox1.TabIndex = 66
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Status"
        '
        'chk_Canceled
        '
        Me.chk_Canceled.AutoSize = True
        Me.chk_Canceled.Checked = True
        Me.chk_Canceled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Canceled.Location = New System.Drawing.Point(231, 19)
        Me.chk_Canceled.Name = "chk_Canceled"
        Me.chk_Canceled.Size = New System.Drawing.Size(71, 17)
        Me.chk_Canceled.TabIndex = 10
        Me.chk_Canceled.Text = "Canceled"
        Me.chk_Canceled.UseVisualStyleBackColor = True
        '
        'chk_paid
        '
        Me.chk_paid.AutoSize = True
        Me.chk_paid.Checked = True
        Me.chk_paid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_paid.Location = New System.Drawing.Point(132, 19)
        Me.chk_paid.Name = "chk_paid"
        Me.chk_paid.Size = New System.Drawing.Size(47, 17)
        Me.chk_paid.TabIndex = 9
        Me.chk_paid.Text = "Paid"
        Me.chk_paid.UseVisualStyleBackColor = True
        '
        'chk_open
        '
        Me.chk_open.AutoSize = True
        Me.chk_open.Checked = True
        Me.chk_open.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_open.Location = New System.Drawing.Point(25, 19)
        Me.chk_open.Name = "chk_open"
        Me.chk_open.Size = New System.Drawing.Size(52, 17)
        Me.chk_open.TabIndex = 8
        Me.chk_open.Text = "Open"
        Me.chk_open.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cmb_paper_size)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.rd_per_page)
        Me.GroupBox2.Controls.Add(Me.rd_summary)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmb_users)
        Me.GroupBox2.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(505, 257)
        Me.GroupBox2.TabIndex = 67
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Report Options"
        '
        'cmb_paper_size
        '
        Me.cmb_paper_size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_paper_size.FormattingEnabled = True
        Me.cmb_paper_size.Items.AddRange(New Object() {"Roll", "A4"})
        Me.cmb_paper_size.Location = New System.Drawing.Point(150, 172)
        Me.cmb_paper_size.Name = "cmb_paper_size"
        Me.cmb_paper_size.Size = New System.Drawing.Size(108, 21)
        Me.cmb_paper_size.TabIndex = 81
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(18, 176)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(64, 13)
        Me.Label26.TabIndex = 80
        Me.Label26.Text = "Papper Size"
        '
        'frm_appointment_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(525, 322)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_appointment_report"
        Me.Text = "Appointment Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rd_summary As System.Windows.Forms.RadioButton
    Friend WithEvents rd_per_page As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Canceled As System.Windows.Forms.CheckBox
    Friend WithEvents chk_paid As System.Windows.Forms.CheckBox
    Friend WithEvents chk_open As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_paper_size As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
End Class
