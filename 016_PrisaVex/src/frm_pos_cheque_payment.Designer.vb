<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_cheque_payment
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_cheque_ref = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.lbl_curr_name = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CashKeys1 = New PrisaVex.MyKeys()
        Me.txt_requir_amt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_statues = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dt_cheque_date = New System.Windows.Forms.DateTimePicker()
        Me.txt_comment = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_bank_name = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(157, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 79
        Me.Label4.Text = "Cheque Ref."
        '
        'txt_cheque_ref
        '
        Me.txt_cheque_ref.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_cheque_ref.Location = New System.Drawing.Point(269, 120)
        Me.txt_cheque_ref.Name = "txt_cheque_ref"
        Me.txt_cheque_ref.Size = New System.Drawing.Size(231, 30)
        Me.txt_cheque_ref.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(12, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 15)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "Rate "
        '
        'lbl_rate
        '
        Me.lbl_rate.AutoSize = True
        Me.lbl_rate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_rate.Location = New System.Drawing.Point(78, 143)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(21, 15)
        Me.lbl_rate.TabIndex = 76
        Me.lbl_rate.Text = "..."
        '
        'lbl_curr_name
        '
        Me.lbl_curr_name.AutoSize = True
        Me.lbl_curr_name.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_curr_name.Location = New System.Drawing.Point(15, 109)
        Me.lbl_curr_name.Name = "lbl_curr_name"
        Me.lbl_curr_name.Size = New System.Drawing.Size(23, 17)
        Me.lbl_curr_name.TabIndex = 75
        Me.lbl_curr_name.Text = "..."
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(129, 90)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 74
        Me.PictureBox1.TabStop = False
        '
        'CashKeys1
        '
        Me.CashKeys1.AutoSize = True
        Me.CashKeys1.BackColor = System.Drawing.Color.Transparent
        Me.CashKeys1.Location = New System.Drawing.Point(521, 12)
        Me.CashKeys1.Name = "CashKeys1"
        Me.CashKeys1.Size = New System.Drawing.Size(233, 260)
        Me.CashKeys1.TabIndex = 7
        '
        'txt_requir_amt
        '
        Me.txt_requir_amt.Enabled = False
        Me.txt_requir_amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_requir_amt.Location = New System.Drawing.Point(269, 12)
        Me.txt_requir_amt.Name = "txt_requir_amt"
        Me.txt_requir_amt.ReadOnly = True
        Me.txt_requir_amt.Size = New System.Drawing.Size(231, 30)
        Me.txt_requir_amt.TabIndex = 71
        Me.txt_requir_amt.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(157, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Must Pay"
        '
        'txt_amt
        '
        Me.txt_amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_amt.Location = New System.Drawing.Point(269, 48)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.Size = New System.Drawing.Size(231, 30)
        Me.txt_amt.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(157, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Cheque Amount"
        '
        'lbl_statues
        '
        Me.lbl_statues.AutoSize = True
        Me.lbl_statues.Font = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_statues.ForeColor = System.Drawing.Color.Red
        Me.lbl_statues.Location = New System.Drawing.Point(502, 123)
        Me.lbl_statues.Name = "lbl_statues"
        Me.lbl_statues.Size = New System.Drawing.Size(21, 24)
        Me.lbl_statues.TabIndex = 80
        Me.lbl_statues.Text = "*"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(157, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Cheque Date."
        '
        'dt_cheque_date
        '
        Me.dt_cheque_date.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_cheque_date.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_cheque_date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_cheque_date.Location = New System.Drawing.Point(269, 156)
        Me.dt_cheque_date.Name = "dt_cheque_date"
        Me.dt_cheque_date.Size = New System.Drawing.Size(231, 30)
        Me.dt_cheque_date.TabIndex = 3
        '
        'txt_comment
        '
        Me.txt_comment.Location = New System.Drawing.Point(269, 192)
        Me.txt_comment.Multiline = True
        Me.txt_comment.Name = "txt_comment"
        Me.txt_comment.Size = New System.Drawing.Size(231, 76)
        Me.txt_comment.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(157, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "Comment"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(502, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 24)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "*"
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 301)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(92, 38)
        Me.btn_cancel.TabIndex = 6
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.Location = New System.Drawing.Point(658, 301)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(92, 38)
        Me.btn_ok.TabIndex = 5
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(157, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 91
        Me.Label9.Text = "Bank Name"
        '
        'txt_bank_name
        '
        Me.txt_bank_name.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_bank_name.Location = New System.Drawing.Point(269, 84)
        Me.txt_bank_name.Name = "txt_bank_name"
        Me.txt_bank_name.Size = New System.Drawing.Size(231, 30)
        Me.txt_bank_name.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(502, 87)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 24)
        Me.Label10.TabIndex = 92
        Me.Label10.Text = "*"
        '
        'frm_pos_cheque_payment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 351)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_bank_name)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_comment)
        Me.Controls.Add(Me.dt_cheque_date)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_cheque_ref)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbl_rate)
        Me.Controls.Add(Me.lbl_curr_name)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CashKeys1)
        Me.Controls.Add(Me.txt_requir_amt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_amt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl_statues)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_pos_cheque_payment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cheque Detail"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_cheque_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_rate As System.Windows.Forms.Label
    Friend WithEvents lbl_curr_name As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CashKeys1 As PrisaVex.MyKeys
    Friend WithEvents txt_requir_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_statues As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dt_cheque_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_comment As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_ok As Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_bank_name As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
