<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_double_entery_tran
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
        Me.numEveryXDays = New System.Windows.Forms.NumericUpDown()
        Me.lblEveryXDays = New System.Windows.Forms.Label()
        Me.lblRepeatCount = New System.Windows.Forms.Label()
        Me.numRepeatCount = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbRepeatType = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_tran_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.txt_debit = New System.Windows.Forms.TextBox()
        Me.txt_credit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_diff = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numEveryXDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRepeatCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.numEveryXDays)
        Me.GroupBox1.Controls.Add(Me.lblEveryXDays)
        Me.GroupBox1.Controls.Add(Me.lblRepeatCount)
        Me.GroupBox1.Controls.Add(Me.numRepeatCount)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbRepeatType)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_description)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_tran_ref)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1123, 167)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Header"
        '
        'numEveryXDays
        '
        Me.numEveryXDays.Location = New System.Drawing.Point(730, 65)
        Me.numEveryXDays.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numEveryXDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numEveryXDays.Name = "numEveryXDays"
        Me.numEveryXDays.Size = New System.Drawing.Size(120, 22)
        Me.numEveryXDays.TabIndex = 11
        Me.numEveryXDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEveryXDays
        '
        Me.lblEveryXDays.AutoSize = True
        Me.lblEveryXDays.Location = New System.Drawing.Point(667, 68)
        Me.lblEveryXDays.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEveryXDays.Name = "lblEveryXDays"
        Me.lblEveryXDays.Size = New System.Drawing.Size(40, 17)
        Me.lblEveryXDays.TabIndex = 10
        Me.lblEveryXDays.Text = "Days"
        '
        'lblRepeatCount
        '
        Me.lblRepeatCount.AutoSize = True
        Me.lblRepeatCount.Location = New System.Drawing.Point(391, 68)
        Me.lblRepeatCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRepeatCount.Name = "lblRepeatCount"
        Me.lblRepeatCount.Size = New System.Drawing.Size(45, 17)
        Me.lblRepeatCount.TabIndex = 10
        Me.lblRepeatCount.Text = "Count"
        '
        'numRepeatCount
        '
        Me.numRepeatCount.Location = New System.Drawing.Point(457, 65)
        Me.numRepeatCount.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numRepeatCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRepeatCount.Name = "numRepeatCount"
        Me.numRepeatCount.Size = New System.Drawing.Size(120, 22)
        Me.numRepeatCount.TabIndex = 9
        Me.numRepeatCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 68)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Repeat"
        '
        'cmbRepeatType
        '
        Me.cmbRepeatType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRepeatType.FormattingEnabled = True
        Me.cmbRepeatType.Location = New System.Drawing.Point(123, 64)
        Me.cmbRepeatType.Name = "cmbRepeatType"
        Me.cmbRepeatType.Size = New System.Drawing.Size(261, 24)
        Me.cmbRepeatType.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.add16x16
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(991, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Add Bulk"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 105)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Description"
        '
        'txt_description
        '
        Me.txt_description.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_description.Location = New System.Drawing.Point(123, 105)
        Me.txt_description.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.Size = New System.Drawing.Size(987, 54)
        Me.txt_description.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 29)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Tran. Ref."
        '
        'txt_tran_ref
        '
        Me.txt_tran_ref.Location = New System.Drawing.Point(123, 26)
        Me.txt_tran_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_tran_ref.Name = "txt_tran_ref"
        Me.txt_tran_ref.ReadOnly = True
        Me.txt_tran_ref.Size = New System.Drawing.Size(181, 22)
        Me.txt_tran_ref.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(391, 29)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Date:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(457, 26)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(272, 22)
        Me.DateTimePicker1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(16, 190)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1123, 313)
        Me.DataGridView1.TabIndex = 1
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.Location = New System.Drawing.Point(1039, 535)
        Me.btn_save.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(100, 28)
        Me.btn_save.TabIndex = 2
        Me.btn_save.Text = "Save"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(16, 535)
        Me.btn_cancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_cancel.TabIndex = 3
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'txt_debit
        '
        Me.txt_debit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txt_debit.Location = New System.Drawing.Point(745, 538)
        Me.txt_debit.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_debit.Name = "txt_debit"
        Me.txt_debit.ReadOnly = True
        Me.txt_debit.Size = New System.Drawing.Size(151, 22)
        Me.txt_debit.TabIndex = 4
        Me.txt_debit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_credit
        '
        Me.txt_credit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txt_credit.Location = New System.Drawing.Point(587, 538)
        Me.txt_credit.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_credit.Name = "txt_credit"
        Me.txt_credit.ReadOnly = True
        Me.txt_credit.Size = New System.Drawing.Size(151, 22)
        Me.txt_credit.TabIndex = 4
        Me.txt_credit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(800, 519)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Debit"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(639, 519)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Credit"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(495, 519)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 17)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "="
        '
        'txt_diff
        '
        Me.txt_diff.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txt_diff.Location = New System.Drawing.Point(428, 538)
        Me.txt_diff.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_diff.Name = "txt_diff"
        Me.txt_diff.ReadOnly = True
        Me.txt_diff.Size = New System.Drawing.Size(151, 22)
        Me.txt_diff.TabIndex = 7
        Me.txt_diff.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Image = My.Resources.Resources.delete16
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(240, 535)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(152, 28)
        Me.btnDelete.TabIndex = 9
        Me.btnDelete.Text = "Delete Entery"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.UseVisualStyleBackColor = True
        AddHandler Me.btnDelete.Click, AddressOf Me.btnDelete_Click
        '
        'frm_double_entery_tran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1155, 578)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_diff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_credit)
        Me.Controls.Add(Me.txt_debit)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_save)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.KeyPreview = True
        Me.Name = "frm_double_entery_tran"
        Me.Text = "Double Entery"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numEveryXDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRepeatCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_tran_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents txt_debit As System.Windows.Forms.TextBox
    Friend WithEvents txt_credit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_diff As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbRepeatType As System.Windows.Forms.ComboBox
    Friend WithEvents lblRepeatCount As System.Windows.Forms.Label
    Friend WithEvents numRepeatCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents numEveryXDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblEveryXDays As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
End Class
