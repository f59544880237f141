<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_clearing_cheques_filter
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
        Me.chk_rejected = New System.Windows.Forms.CheckBox()
        Me.chk_non_cleared = New System.Windows.Forms.CheckBox()
        Me.chk_cleared = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chk_returned = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk_credit_card = New System.Windows.Forms.CheckBox()
        Me.chk_cheques = New System.Windows.Forms.CheckBox()
        Me.chk_transfer = New System.Windows.Forms.CheckBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chk_rejected
        '
        Me.chk_rejected.AutoSize = True
        Me.chk_rejected.Location = New System.Drawing.Point(27, 69)
        Me.chk_rejected.Name = "chk_rejected"
        Me.chk_rejected.Size = New System.Drawing.Size(69, 17)
        Me.chk_rejected.TabIndex = 9
        Me.chk_rejected.Text = "Rejected"
        Me.chk_rejected.UseVisualStyleBackColor = True
        '
        'chk_non_cleared
        '
        Me.chk_non_cleared.AutoSize = True
        Me.chk_non_cleared.Location = New System.Drawing.Point(27, 19)
        Me.chk_non_cleared.Name = "chk_non_cleared"
        Me.chk_non_cleared.Size = New System.Drawing.Size(85, 17)
        Me.chk_non_cleared.TabIndex = 10
        Me.chk_non_cleared.Text = "Non Cleared"
        Me.chk_non_cleared.UseVisualStyleBackColor = True
        '
        'chk_cleared
        '
        Me.chk_cleared.AutoSize = True
        Me.chk_cleared.Location = New System.Drawing.Point(27, 44)
        Me.chk_cleared.Name = "chk_cleared"
        Me.chk_cleared.Size = New System.Drawing.Size(88, 17)
        Me.chk_cleared.TabIndex = 11
        Me.chk_cleared.Text = "Cleared Only"
        Me.chk_cleared.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To Date"
        '
        'dt_to
        '
        Me.dt_to.CustomFormat = "dd MMMM yyyy"
        Me.dt_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_to.Location = New System.Drawing.Point(135, 54)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(158, 20)
        Me.dt_to.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "From Date"
        '
        'dt_from
        '
        Me.dt_from.CustomFormat = "dd MMMM yyyy"
        Me.dt_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_from.Location = New System.Drawing.Point(135, 14)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(158, 20)
        Me.dt_from.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dt_to)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dt_from)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(654, 222)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chk_returned)
        Me.GroupBox3.Controls.Add(Me.chk_rejected)
        Me.GroupBox3.Controls.Add(Me.chk_non_cleared)
        Me.GroupBox3.Controls.Add(Me.chk_cleared)
        Me.GroupBox3.Location = New System.Drawing.Point(160, 82)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(133, 122)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Status"
        '
        'chk_returned
        '
        Me.chk_returned.AutoSize = True
        Me.chk_returned.Location = New System.Drawing.Point(27, 94)
        Me.chk_returned.Name = "chk_returned"
        Me.chk_returned.Size = New System.Drawing.Size(71, 17)
        Me.chk_returned.TabIndex = 9
        Me.chk_returned.Text = "Returned"
        Me.chk_returned.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chk_credit_card)
        Me.GroupBox2.Controls.Add(Me.chk_cheques)
        Me.GroupBox2.Controls.Add(Me.chk_transfer)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 82)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(133, 122)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "billModel"
        '
        'chk_credit_card
        '
        Me.chk_credit_card.AutoSize = True
        Me.chk_credit_card.Location = New System.Drawing.Point(33, 69)
        Me.chk_credit_card.Name = "chk_credit_card"
        Me.chk_credit_card.Size = New System.Drawing.Size(81, 17)
        Me.chk_credit_card.TabIndex = 9
        Me.chk_credit_card.Text = "Credit Card"
        Me.chk_credit_card.UseVisualStyleBackColor = True
        '
        'chk_cheques
        '
        Me.chk_cheques.AutoSize = True
        Me.chk_cheques.Location = New System.Drawing.Point(33, 19)
        Me.chk_cheques.Name = "chk_cheques"
        Me.chk_cheques.Size = New System.Drawing.Size(68, 17)
        Me.chk_cheques.TabIndex = 10
        Me.chk_cheques.Text = "Cheques"
        Me.chk_cheques.UseVisualStyleBackColor = True
        '
        'chk_transfer
        '
        Me.chk_transfer.AutoSize = True
        Me.chk_transfer.Location = New System.Drawing.Point(33, 44)
        Me.chk_transfer.Name = "chk_transfer"
        Me.chk_transfer.Size = New System.Drawing.Size(67, 17)
        Me.chk_transfer.TabIndex = 11
        Me.chk_transfer.Text = "Transfer"
        Me.chk_transfer.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.Location = New System.Drawing.Point(587, 262)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(75, 23)
        Me.btn_ok.TabIndex = 13
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(15, 262)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_cancel.TabIndex = 14
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.DataGridView1)
        Me.GroupBox4.Location = New System.Drawing.Point(299, 14)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(339, 190)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Accounts"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(333, 171)
        Me.DataGridView1.TabIndex = 0
        '
        'frm_clearing_cheques_filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 297)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_clearing_cheques_filter"
        Me.Text = "Clearing Cheques Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chk_rejected As System.Windows.Forms.CheckBox
    Friend WithEvents chk_non_cleared As System.Windows.Forms.CheckBox
    Friend WithEvents chk_cleared As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dt_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents chk_returned As System.Windows.Forms.CheckBox
    Friend WithEvents chk_credit_card As System.Windows.Forms.CheckBox
    Friend WithEvents chk_cheques As System.Windows.Forms.CheckBox
    Friend WithEvents chk_transfer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As DataGridView
End Class
