<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_add_new_recall_record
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
        Me.btn_find = New System.Windows.Forms.Button()
        Me.lblDeptCodeTo = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dt_nahra_date = New System.Windows.Forms.DateTimePicker()
        Me.txt_note = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_nahra_comment = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_action_taken = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_level_of_recall = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_recall_reason = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_find
        '
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find.Location = New System.Drawing.Point(520, 17)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(29, 24)
        Me.btn_find.TabIndex = 92
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'lblDeptCodeTo
        '
        Me.lblDeptCodeTo.AutoSize = True
        Me.lblDeptCodeTo.Location = New System.Drawing.Point(14, 23)
        Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
        Me.lblDeptCodeTo.Size = New System.Drawing.Size(44, 13)
        Me.lblDeptCodeTo.TabIndex = 90
        Me.lblDeptCodeTo.Text = "Product"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(259, 19)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(260, 20)
        Me.txt_item_name.TabIndex = 91
        Me.txt_item_name.Text = " "
        '
        'txt_item_code
        '
        Me.txt_item_code.Location = New System.Drawing.Point(143, 19)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.ReadOnly = True
        Me.txt_item_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_code.TabIndex = 89
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Controls.Add(Me.btn_find)
        Me.GroupBox1.Controls.Add(Me.lblDeptCodeTo)
        Me.GroupBox1.Controls.Add(Me.txt_item_name)
        Me.GroupBox1.Controls.Add(Me.txt_item_code)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(837, 207)
        Me.GroupBox1.TabIndex = 93
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(773, 23)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(55, 17)
        Me.CheckBox1.TabIndex = 95
        Me.CheckBox1.Text = "Select"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Batch History"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(143, 47)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(688, 154)
        Me.DataGridView1.TabIndex = 93
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.dt_nahra_date)
        Me.GroupBox2.Controls.Add(Me.txt_note)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_nahra_comment)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txt_action_taken)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txt_level_of_recall)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txt_recall_reason)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 225)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(837, 199)
        Me.GroupBox2.TabIndex = 94
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Other Information"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Inform NAHRA Date"
        '
        'dt_nahra_date
        '
        Me.dt_nahra_date.Location = New System.Drawing.Point(143, 107)
        Me.dt_nahra_date.Name = "dt_nahra_date"
        Me.dt_nahra_date.Size = New System.Drawing.Size(214, 20)
        Me.dt_nahra_date.TabIndex = 4
        '
        'txt_note
        '
        Me.txt_note.Location = New System.Drawing.Point(143, 159)
        Me.txt_note.Name = "txt_note"
        Me.txt_note.Size = New System.Drawing.Size(683, 20)
        Me.txt_note.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Note"
        '
        'txt_nahra_comment
        '
        Me.txt_nahra_comment.Location = New System.Drawing.Point(143, 133)
        Me.txt_nahra_comment.Name = "txt_nahra_comment"
        Me.txt_nahra_comment.Size = New System.Drawing.Size(683, 20)
        Me.txt_nahra_comment.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 137)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "NAHRA Comment"
        '
        'txt_action_taken
        '
        Me.txt_action_taken.Location = New System.Drawing.Point(143, 81)
        Me.txt_action_taken.Name = "txt_action_taken"
        Me.txt_action_taken.Size = New System.Drawing.Size(683, 20)
        Me.txt_action_taken.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Action Taken"
        '
        'txt_level_of_recall
        '
        Me.txt_level_of_recall.Location = New System.Drawing.Point(143, 55)
        Me.txt_level_of_recall.Name = "txt_level_of_recall"
        Me.txt_level_of_recall.Size = New System.Drawing.Size(683, 20)
        Me.txt_level_of_recall.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Levle Of Recall"
        '
        'txt_recall_reason
        '
        Me.txt_recall_reason.Location = New System.Drawing.Point(143, 29)
        Me.txt_recall_reason.Name = "txt_recall_reason"
        Me.txt_recall_reason.Size = New System.Drawing.Size(683, 20)
        Me.txt_recall_reason.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Call Reason"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(760, 440)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(89, 29)
        Me.Button1.TabIndex = 95
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frm_add_new_recall_record
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 481)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_add_new_recall_record"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Recall Record"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_find As Button
    Friend WithEvents lblDeptCodeTo As Label
    Friend WithEvents txt_item_name As TextBox
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txt_level_of_recall As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_recall_reason As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_action_taken As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents dt_nahra_date As DateTimePicker
    Friend WithEvents txt_note As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txt_nahra_comment As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents CheckBox1 As CheckBox
End Class
