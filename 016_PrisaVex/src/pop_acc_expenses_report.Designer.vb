<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pop_acc_expenses_report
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_id = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.rd_doc = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_delete = New System.Windows.Forms.RadioButton()
        Me.rd_post = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_expesnes_list = New System.Windows.Forms.ComboBox()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.lbl_branch = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(435, 363)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 28)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Preview"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(12, 363)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 28)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'dt_from
        '
        Me.dt_from.Location = New System.Drawing.Point(130, 22)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(200, 20)
        Me.dt_from.TabIndex = 2
        '
        'dt_to
        '
        Me.dt_to.Location = New System.Drawing.Point(130, 48)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(200, 20)
        Me.dt_to.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "From Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To Date"
        '
        'txt_doc_id
        '
        Me.txt_doc_id.Location = New System.Drawing.Point(130, 99)
        Me.txt_doc_id.Name = "txt_doc_id"
        Me.txt_doc_id.Size = New System.Drawing.Size(200, 20)
        Me.txt_doc_id.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Doc. ID"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_summary)
        Me.GroupBox1.Controls.Add(Me.rd_doc)
        Me.GroupBox1.Location = New System.Drawing.Point(130, 183)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 51)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report Type"
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Location = New System.Drawing.Point(143, 21)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(69, 17)
        Me.rd_summary.TabIndex = 7
        Me.rd_summary.Text = "Summary"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'rd_doc
        '
        Me.rd_doc.AutoSize = True
        Me.rd_doc.Checked = True
        Me.rd_doc.Location = New System.Drawing.Point(17, 21)
        Me.rd_doc.Name = "rd_doc"
        Me.rd_doc.Size = New System.Drawing.Size(73, 17)
        Me.rd_doc.TabIndex = 6
        Me.rd_doc.TabStop = True
        Me.rd_doc.Text = "Document"
        Me.rd_doc.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rd_delete)
        Me.GroupBox2.Controls.Add(Me.rd_post)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Location = New System.Drawing.Point(130, 244)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(238, 59)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Document Status"
        '
        'rd_delete
        '
        Me.rd_delete.AutoSize = True
        Me.rd_delete.Location = New System.Drawing.Point(144, 25)
        Me.rd_delete.Name = "rd_delete"
        Me.rd_delete.Size = New System.Drawing.Size(62, 17)
        Me.rd_delete.TabIndex = 2
        Me.rd_delete.Text = "Deleted"
        Me.rd_delete.UseVisualStyleBackColor = True
        '
        'rd_post
        '
        Me.rd_post.AutoSize = True
        Me.rd_post.Location = New System.Drawing.Point(72, 25)
        Me.rd_post.Name = "rd_post"
        Me.rd_post.Size = New System.Drawing.Size(58, 17)
        Me.rd_post.TabIndex = 1
        Me.rd_post.Text = "Posted"
        Me.rd_post.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(17, 25)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(36, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "All"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.cmb_expesnes_list)
        Me.GroupBox3.Controls.Add(Me.cmb_branch)
        Me.GroupBox3.Controls.Add(Me.lbl_branch)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.txt_doc_id)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.dt_to)
        Me.GroupBox3.Controls.Add(Me.dt_from)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(513, 339)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Expenses"
        '
        'cmb_expesnes_list
        '
        Me.cmb_expesnes_list.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_expesnes_list.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_expesnes_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_expesnes_list.FormattingEnabled = True
        Me.cmb_expesnes_list.Location = New System.Drawing.Point(130, 125)
        Me.cmb_expesnes_list.Name = "cmb_expesnes_list"
        Me.cmb_expesnes_list.Size = New System.Drawing.Size(377, 21)
        Me.cmb_expesnes_list.TabIndex = 23
        '
        'cmb_branch
        '
        Me.cmb_branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(130, 74)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(200, 21)
        Me.cmb_branch.TabIndex = 22
        '
        'lbl_branch
        '
        Me.lbl_branch.AutoSize = True
        Me.lbl_branch.Location = New System.Drawing.Point(19, 78)
        Me.lbl_branch.Name = "lbl_branch"
        Me.lbl_branch.Size = New System.Drawing.Size(40, 13)
        Me.lbl_branch.TabIndex = 21
        Me.lbl_branch.Text = "Branch"
        '
        'pop_acc_expenses_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 403)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.Name = "pop_acc_expenses_report"
        Me.Text = "Expenses Account Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents dt_from As DateTimePicker
    Friend WithEvents dt_to As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_doc_id As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rd_summary As RadioButton
    Friend WithEvents rd_doc As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rd_delete As RadioButton
    Friend WithEvents rd_post As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents cmb_branch As ComboBox
    Friend WithEvents lbl_branch As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents cmb_expesnes_list As ComboBox
End Class
