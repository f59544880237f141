<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_multi_payment_screen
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
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.txt_balance_due = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_total_paid = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_must_pay = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dg_payment = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txt_insurance_amt = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.num_deduct_perc = New System.Windows.Forms.NumericUpDown()
        Me.txt_deduct_amt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_company = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_insurance = New System.Windows.Forms.ComboBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_draft = New System.Windows.Forms.Button()
        Me.btn_save_print = New System.Windows.Forms.Button()
        Me.gp_customer.SuspendLayout()
        CType(Me.dg_payment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.num_deduct_perc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gp_customer
        '
        Me.gp_customer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_customer.Controls.Add(Me.txt_balance_due)
        Me.gp_customer.Controls.Add(Me.Label5)
        Me.gp_customer.Controls.Add(Me.txt_total_paid)
        Me.gp_customer.Controls.Add(Me.Label2)
        Me.gp_customer.Controls.Add(Me.txt_must_pay)
        Me.gp_customer.Controls.Add(Me.Label1)
        Me.gp_customer.Controls.Add(Me.dg_payment)
        Me.gp_customer.Controls.Add(Me.GroupBox4)
        Me.gp_customer.Location = New System.Drawing.Point(13, 13)
        Me.gp_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Padding = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Size = New System.Drawing.Size(1082, 561)
        Me.gp_customer.TabIndex = 89
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Payment Details"
        '
        'txt_balance_due
        '
        Me.txt_balance_due.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_balance_due.Location = New System.Drawing.Point(758, 504)
        Me.txt_balance_due.Name = "txt_balance_due"
        Me.txt_balance_due.ReadOnly = True
        Me.txt_balance_due.Size = New System.Drawing.Size(128, 22)
        Me.txt_balance_due.TabIndex = 140
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(649, 507)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 17)
        Me.Label5.TabIndex = 139
        Me.Label5.Text = "Balance Due"
        '
        'txt_total_paid
        '
        Me.txt_total_paid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_total_paid.Location = New System.Drawing.Point(436, 504)
        Me.txt_total_paid.Name = "txt_total_paid"
        Me.txt_total_paid.ReadOnly = True
        Me.txt_total_paid.Size = New System.Drawing.Size(128, 22)
        Me.txt_total_paid.TabIndex = 140
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(327, 507)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 17)
        Me.Label2.TabIndex = 139
        Me.Label2.Text = "Total Paid"
        '
        'txt_must_pay
        '
        Me.txt_must_pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_must_pay.Location = New System.Drawing.Point(156, 504)
        Me.txt_must_pay.Name = "txt_must_pay"
        Me.txt_must_pay.ReadOnly = True
        Me.txt_must_pay.Size = New System.Drawing.Size(128, 22)
        Me.txt_must_pay.TabIndex = 140
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 507)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 17)
        Me.Label1.TabIndex = 139
        Me.Label1.Text = "Must Pay"
        '
        'dg_payment
        '
        Me.dg_payment.AllowUserToAddRows = False
        Me.dg_payment.AllowUserToDeleteRows = False
        Me.dg_payment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_payment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_payment.BackgroundColor = System.Drawing.Color.White
        Me.dg_payment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_payment.Location = New System.Drawing.Point(15, 23)
        Me.dg_payment.Name = "dg_payment"
        Me.dg_payment.RowHeadersVisible = False
        Me.dg_payment.RowTemplate.Height = 30
        Me.dg_payment.Size = New System.Drawing.Size(1052, 347)
        Me.dg_payment.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.txt_insurance_amt)
        Me.GroupBox4.Controls.Add(Me.LinkLabel2)
        Me.GroupBox4.Controls.Add(Me.LinkLabel1)
        Me.GroupBox4.Controls.Add(Me.num_deduct_perc)
        Me.GroupBox4.Controls.Add(Me.txt_deduct_amt)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.txt_company)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.cmb_insurance)
        Me.GroupBox4.Controls.Add(Me.Button5)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 376)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(1052, 116)
        Me.GroupBox4.TabIndex = 137
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Insurance"
        Me.GroupBox4.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(744, 77)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(128, 22)
        Me.TextBox1.TabIndex = 144
        '
        'txt_insurance_amt
        '
        Me.txt_insurance_amt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_insurance_amt.AutoSize = True
        Me.txt_insurance_amt.Location = New System.Drawing.Point(635, 80)
        Me.txt_insurance_amt.Name = "txt_insurance_amt"
        Me.txt_insurance_amt.Size = New System.Drawing.Size(102, 17)
        Me.txt_insurance_amt.TabIndex = 143
        Me.txt_insurance_amt.Text = "Insurance Amt."
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.LinkColor = System.Drawing.Color.Gray
        Me.LinkLabel2.Location = New System.Drawing.Point(523, 85)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(81, 17)
        Me.LinkLabel2.TabIndex = 142
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Percentage"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Gray
        Me.LinkLabel1.Location = New System.Drawing.Point(274, 85)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(56, 17)
        Me.LinkLabel1.TabIndex = 141
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Amount"
        '
        'num_deduct_perc
        '
        Me.num_deduct_perc.Location = New System.Drawing.Point(389, 82)
        Me.num_deduct_perc.Name = "num_deduct_perc"
        Me.num_deduct_perc.Size = New System.Drawing.Size(128, 22)
        Me.num_deduct_perc.TabIndex = 4
        Me.num_deduct_perc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_deduct_amt
        '
        Me.txt_deduct_amt.Location = New System.Drawing.Point(142, 82)
        Me.txt_deduct_amt.Name = "txt_deduct_amt"
        Me.txt_deduct_amt.Size = New System.Drawing.Size(128, 22)
        Me.txt_deduct_amt.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(14, 85)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 17)
        Me.Label12.TabIndex = 138
        Me.Label12.Text = "Deductible"
        '
        'txt_company
        '
        Me.txt_company.Location = New System.Drawing.Point(142, 53)
        Me.txt_company.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_company.Name = "txt_company"
        Me.txt_company.Size = New System.Drawing.Size(433, 22)
        Me.txt_company.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 56)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 17)
        Me.Label4.TabIndex = 137
        Me.Label4.Text = "Company Name"
        '
        'cmb_insurance
        '
        Me.cmb_insurance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_insurance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_insurance.FormattingEnabled = True
        Me.cmb_insurance.Location = New System.Drawing.Point(142, 21)
        Me.cmb_insurance.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_insurance.Name = "cmb_insurance"
        Me.cmb_insurance.Size = New System.Drawing.Size(433, 24)
        Me.cmb_insurance.TabIndex = 0
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.add16x16
        Me.Button5.Location = New System.Drawing.Point(577, 18)
        Me.Button5.Margin = New System.Windows.Forms.Padding(4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(36, 30)
        Me.Button5.TabIndex = 1
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 25)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 17)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Insurance"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btn_cancel)
        Me.GroupBox1.Controls.Add(Me.btn_draft)
        Me.GroupBox1.Controls.Add(Me.btn_save_print)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 581)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1082, 52)
        Me.GroupBox1.TabIndex = 90
        Me.GroupBox1.TabStop = False
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(7, 13)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(141, 33)
        Me.btn_cancel.TabIndex = 2
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_draft
        '
        Me.btn_draft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_draft.Location = New System.Drawing.Point(787, 13)
        Me.btn_draft.Name = "btn_draft"
        Me.btn_draft.Size = New System.Drawing.Size(141, 33)
        Me.btn_draft.TabIndex = 1
        Me.btn_draft.Text = "Save As Draft"
        Me.btn_draft.UseVisualStyleBackColor = True
        '
        'btn_save_print
        '
        Me.btn_save_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save_print.Location = New System.Drawing.Point(934, 13)
        Me.btn_save_print.Name = "btn_save_print"
        Me.btn_save_print.Size = New System.Drawing.Size(141, 33)
        Me.btn_save_print.TabIndex = 0
        Me.btn_save_print.Text = "Save & Print"
        Me.btn_save_print.UseVisualStyleBackColor = True
        '
        'frm_multi_payment_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1108, 645)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gp_customer)
        Me.KeyPreview = True
        Me.Name = "frm_multi_payment_screen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment Screen"
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        CType(Me.dg_payment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.num_deduct_perc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gp_customer As GroupBox
    Friend WithEvents dg_payment As DataGridView
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents num_deduct_perc As NumericUpDown
    Friend WithEvents txt_deduct_amt As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txt_company As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmb_insurance As ComboBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_draft As Button
    Friend WithEvents btn_save_print As Button
    Friend WithEvents txt_must_pay As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_balance_due As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_total_paid As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents txt_insurance_amt As Label
End Class
