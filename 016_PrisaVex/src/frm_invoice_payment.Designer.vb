<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_invoice_payment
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
        Me.pnl_payment = New System.Windows.Forms.Panel()
        Me.lbl_source = New System.Windows.Forms.Label()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.txt_note = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.cmb_source = New System.Windows.Forms.ComboBox()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.pnl_bank = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dt_cheque_date = New System.Windows.Forms.DateTimePicker()
        Me.txt_cheques_ref = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_invoice_amt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_amount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_type = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.pnl_payment.SuspendLayout()
        Me.pnl_bank.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.pnl_payment)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmb_type)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(707, 257)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Receipt Information"
        '
        'pnl_payment
        '
        Me.pnl_payment.Controls.Add(Me.lbl_source)
        Me.pnl_payment.Controls.Add(Me.btn_add)
        Me.pnl_payment.Controls.Add(Me.txt_note)
        Me.pnl_payment.Controls.Add(Me.Label9)
        Me.pnl_payment.Controls.Add(Me.Label10)
        Me.pnl_payment.Controls.Add(Me.txt_rate)
        Me.pnl_payment.Controls.Add(Me.cmb_source)
        Me.pnl_payment.Controls.Add(Me.cmb_currency)
        Me.pnl_payment.Controls.Add(Me.txt_amt)
        Me.pnl_payment.Controls.Add(Me.pnl_bank)
        Me.pnl_payment.Controls.Add(Me.txt_invoice_amt)
        Me.pnl_payment.Controls.Add(Me.Label1)
        Me.pnl_payment.Controls.Add(Me.lbl_amount)
        Me.pnl_payment.Location = New System.Drawing.Point(7, 49)
        Me.pnl_payment.Name = "pnl_payment"
        Me.pnl_payment.Size = New System.Drawing.Size(692, 199)
        Me.pnl_payment.TabIndex = 99
        '
        'lbl_source
        '
        Me.lbl_source.AutoSize = True
        Me.lbl_source.Location = New System.Drawing.Point(20, 17)
        Me.lbl_source.Name = "lbl_source"
        Me.lbl_source.Size = New System.Drawing.Size(39, 13)
        Me.lbl_source.TabIndex = 92
        Me.lbl_source.Text = "Collect"
        '
        'btn_add
        '
        Me.btn_add.Image = My.Resources.Resources.add16x16
        Me.btn_add.Location = New System.Drawing.Point(333, 14)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(27, 26)
        Me.btn_add.TabIndex = 98
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'txt_note
        '
        Me.txt_note.Location = New System.Drawing.Point(113, 124)
        Me.txt_note.Multiline = True
        Me.txt_note.Name = "txt_note"
        Me.txt_note.Size = New System.Drawing.Size(569, 61)
        Me.txt_note.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(485, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 97
        Me.Label9.Text = "Rate"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 124)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "Note"
        '
        'txt_rate
        '
        Me.txt_rate.Location = New System.Drawing.Point(363, 92)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(115, 20)
        Me.txt_rate.TabIndex = 96
        '
        'cmb_source
        '
        Me.cmb_source.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_source.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_source.FormattingEnabled = True
        Me.cmb_source.Location = New System.Drawing.Point(113, 19)
        Me.cmb_source.Name = "cmb_source"
        Me.cmb_source.Size = New System.Drawing.Size(218, 21)
        Me.cmb_source.TabIndex = 93
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.ItemHeight = 13
        Me.cmb_currency.Items.AddRange(New Object() {"AutoMatic", "Normal"})
        Me.cmb_currency.Location = New System.Drawing.Point(212, 92)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(148, 21)
        Me.cmb_currency.TabIndex = 91
        '
        'txt_amt
        '
        Me.txt_amt.Location = New System.Drawing.Point(113, 92)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.Size = New System.Drawing.Size(93, 20)
        Me.txt_amt.TabIndex = 89
        '
        'pnl_bank
        '
        Me.pnl_bank.Controls.Add(Me.Label6)
        Me.pnl_bank.Controls.Add(Me.dt_cheque_date)
        Me.pnl_bank.Controls.Add(Me.txt_cheques_ref)
        Me.pnl_bank.Controls.Add(Me.Label5)
        Me.pnl_bank.Location = New System.Drawing.Point(363, 17)
        Me.pnl_bank.Name = "pnl_bank"
        Me.pnl_bank.Size = New System.Drawing.Size(307, 62)
        Me.pnl_bank.TabIndex = 95
        Me.pnl_bank.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Ref. Date"
        '
        'dt_cheque_date
        '
        Me.dt_cheque_date.Location = New System.Drawing.Point(97, 32)
        Me.dt_cheque_date.Name = "dt_cheque_date"
        Me.dt_cheque_date.Size = New System.Drawing.Size(192, 20)
        Me.dt_cheque_date.TabIndex = 1
        '
        'txt_cheques_ref
        '
        Me.txt_cheques_ref.Location = New System.Drawing.Point(97, 5)
        Me.txt_cheques_ref.Name = "txt_cheques_ref"
        Me.txt_cheques_ref.Size = New System.Drawing.Size(192, 20)
        Me.txt_cheques_ref.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Referance"
        '
        'txt_invoice_amt
        '
        Me.txt_invoice_amt.Location = New System.Drawing.Point(113, 44)
        Me.txt_invoice_amt.Name = "txt_invoice_amt"
        Me.txt_invoice_amt.ReadOnly = True
        Me.txt_invoice_amt.Size = New System.Drawing.Size(93, 20)
        Me.txt_invoice_amt.TabIndex = 89
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Invoice Amt."
        '
        'lbl_amount
        '
        Me.lbl_amount.AutoSize = True
        Me.lbl_amount.Location = New System.Drawing.Point(20, 96)
        Me.lbl_amount.Name = "lbl_amount"
        Me.lbl_amount.Size = New System.Drawing.Size(44, 13)
        Me.lbl_amount.TabIndex = 94
        Me.lbl_amount.Text = "Amount"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 90
        Me.Label3.Text = "Type"
        '
        'cmb_type
        '
        Me.cmb_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_type.FormattingEnabled = True
        Me.cmb_type.Items.AddRange(New Object() {"Non", "Cash", "Cheques", "Transfer", "Credit Card"})
        Me.cmb_type.Location = New System.Drawing.Point(120, 19)
        Me.cmb_type.Name = "cmb_type"
        Me.cmb_type.Size = New System.Drawing.Size(218, 21)
        Me.cmb_type.TabIndex = 88
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(644, 278)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 30)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 278)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(75, 30)
        Me.btn_cancel.TabIndex = 3
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'frm_invoice_payment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 320)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_invoice_payment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice Payment"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnl_payment.ResumeLayout(False)
        Me.pnl_payment.PerformLayout()
        Me.pnl_bank.ResumeLayout(False)
        Me.pnl_bank.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents pnl_bank As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dt_cheque_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_cheques_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbl_source As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_source As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_note As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_amount As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_invoice_amt As System.Windows.Forms.TextBox
    Friend WithEvents pnl_payment As System.Windows.Forms.Panel
End Class
