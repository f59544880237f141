<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pop_patient_sick_leave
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.rd_summary_per_doc = New System.Windows.Forms.RadioButton()
        Me.rd_doc_report = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txt_file_no = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.dt_todate = New System.Windows.Forms.DateTimePicker()
        Me.dt_fromdate = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_employee = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_preview_report = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 183)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "To Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 147)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "From Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rd_summary)
        Me.GroupBox1.Controls.Add(Me.rd_summary_per_doc)
        Me.GroupBox1.Controls.Add(Me.rd_doc_report)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.txt_file_no)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.dt_todate)
        Me.GroupBox1.Controls.Add(Me.dt_fromdate)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_employee)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 76)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(643, 335)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report Options"
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Location = New System.Drawing.Point(143, 290)
        Me.rd_summary.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(88, 21)
        Me.rd_summary.TabIndex = 23
        Me.rd_summary.Text = "Summary"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'rd_summary_per_doc
        '
        Me.rd_summary_per_doc.AutoSize = True
        Me.rd_summary_per_doc.Location = New System.Drawing.Point(143, 262)
        Me.rd_summary_per_doc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_summary_per_doc.Name = "rd_summary_per_doc"
        Me.rd_summary_per_doc.Size = New System.Drawing.Size(160, 21)
        Me.rd_summary_per_doc.TabIndex = 22
        Me.rd_summary_per_doc.Text = "Summary Per Doctor"
        Me.rd_summary_per_doc.UseVisualStyleBackColor = True
        '
        'rd_doc_report
        '
        Me.rd_doc_report.AutoSize = True
        Me.rd_doc_report.Checked = True
        Me.rd_doc_report.Location = New System.Drawing.Point(143, 233)
        Me.rd_doc_report.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_doc_report.Name = "rd_doc_report"
        Me.rd_doc_report.Size = New System.Drawing.Size(166, 21)
        Me.rd_doc_report.TabIndex = 21
        Me.rd_doc_report.TabStop = True
        Me.rd_doc_report.Text = "Per Document Report"
        Me.rd_doc_report.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(512, 42)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(99, 27)
        Me.Button2.TabIndex = 19
        Me.Button2.Text = "Select"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txt_file_no
        '
        Me.txt_file_no.Location = New System.Drawing.Point(143, 44)
        Me.txt_file_no.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_file_no.Name = "txt_file_no"
        Me.txt_file_no.Size = New System.Drawing.Size(367, 22)
        Me.txt_file_no.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 47)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 17)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Patient File No."
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(143, 76)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.Size = New System.Drawing.Size(367, 22)
        Me.txt_doc_ref.TabIndex = 16
        '
        'dt_todate
        '
        Me.dt_todate.Location = New System.Drawing.Point(143, 180)
        Me.dt_todate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dt_todate.Name = "dt_todate"
        Me.dt_todate.Size = New System.Drawing.Size(367, 22)
        Me.dt_todate.TabIndex = 15
        '
        'dt_fromdate
        '
        Me.dt_fromdate.Location = New System.Drawing.Point(143, 144)
        Me.dt_fromdate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dt_fromdate.Name = "dt_fromdate"
        Me.dt_fromdate.Size = New System.Drawing.Size(367, 22)
        Me.dt_fromdate.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(512, 75)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 27)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Select"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.Location = New System.Drawing.Point(512, 110)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(99, 27)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "Select"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_employee
        '
        Me.txt_employee.Location = New System.Drawing.Point(143, 111)
        Me.txt_employee.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_employee.Name = "txt_employee"
        Me.txt_employee.Size = New System.Drawing.Size(367, 22)
        Me.txt_employee.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 79)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Doc Ref."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 114)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Doctor"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_preview_report})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(677, 72)
        Me.ToolStrip1.TabIndex = 16
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_preview_report
        '
        Me.btn_preview_report.Image = My.Resources.Resources.Printer
        Me.btn_preview_report.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_preview_report.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_preview_report.Name = "btn_preview_report"
        Me.btn_preview_report.Size = New System.Drawing.Size(113, 75)
        Me.btn_preview_report.Text = "Preview Report"
        Me.btn_preview_report.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_preview_report.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'pop_patient_sick_leave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 426)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.Name = "pop_patient_sick_leave"
        Me.Text = "Patient Sick Leave Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_preview_report As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_employee As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dt_todate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dt_fromdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_file_no As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents rd_summary As System.Windows.Forms.RadioButton
    Friend WithEvents rd_summary_per_doc As System.Windows.Forms.RadioButton
    Friend WithEvents rd_doc_report As System.Windows.Forms.RadioButton
End Class
