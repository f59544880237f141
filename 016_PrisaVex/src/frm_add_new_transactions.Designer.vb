<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_add_new_transactions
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dt_date = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_customer_balance = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_print = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dt_date)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.lbl_edit_customer)
        Me.GroupBox1.Controls.Add(Me.lbl_add_new)
        Me.GroupBox1.Controls.Add(Me.lbl_receipt_voucher)
        Me.GroupBox1.Controls.Add(Me.lbl_customer_report)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_customer_balance)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(905, 101)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'dt_date
        '
        Me.dt_date.Location = New System.Drawing.Point(198, 72)
        Me.dt_date.Margin = New System.Windows.Forms.Padding(2)
        Me.dt_date.Name = "dt_date"
        Me.dt_date.Size = New System.Drawing.Size(194, 20)
        Me.dt_date.TabIndex = 144
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 143
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(82, 72)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(114, 20)
        Me.txt_doc_ref.TabIndex = 142
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(522, 47)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(72, 13)
        Me.lbl_edit_customer.TabIndex = 140
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit Customer"
        '
        'lbl_add_new
        '
        Me.lbl_add_new.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_add_new.AutoSize = True
        Me.lbl_add_new.Location = New System.Drawing.Point(522, 23)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Size = New System.Drawing.Size(98, 13)
        Me.lbl_add_new.TabIndex = 141
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(657, 47)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(87, 13)
        Me.lbl_receipt_voucher.TabIndex = 139
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'lbl_customer_report
        '
        Me.lbl_customer_report.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_customer_report.AutoSize = True
        Me.lbl_customer_report.Location = New System.Drawing.Point(657, 23)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Size = New System.Drawing.Size(86, 13)
        Me.lbl_customer_report.TabIndex = 138
        Me.lbl_customer_report.TabStop = True
        Me.lbl_customer_report.Text = "Customer Report"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(480, 20)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 134
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_customer_balance
        '
        Me.txt_customer_balance.Location = New System.Drawing.Point(82, 47)
        Me.txt_customer_balance.Name = "txt_customer_balance"
        Me.txt_customer_balance.ReadOnly = True
        Me.txt_customer_balance.Size = New System.Drawing.Size(114, 20)
        Me.txt_customer_balance.TabIndex = 133
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 131
        Me.Label11.Text = "Balance"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(82, 23)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_cust_code.TabIndex = 128
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 129
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(198, 23)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(282, 20)
        Me.txt_cust_name.TabIndex = 130
        Me.txt_cust_name.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btn_print)
        Me.Panel1.Controls.Add(Me.btn_save)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 476)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(905, 45)
        Me.Panel1.TabIndex = 1
        '
        'btn_print
        '
        Me.btn_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print.Location = New System.Drawing.Point(2, 2)
        Me.btn_print.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(109, 39)
        Me.btn_print.TabIndex = 1
        Me.btn_print.Text = "Print"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_save.Location = New System.Drawing.Point(792, 2)
        Me.btn_save.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(109, 39)
        Me.btn_save.TabIndex = 0
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 101)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(905, 375)
        Me.DataGridView1.TabIndex = 2
        '
        'frm_add_new_transactions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 521)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frm_add_new_transactions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transactions"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lbl_edit_customer As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents lbl_customer_report As LinkLabel
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_customer_balance As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents btn_save As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents dt_date As DateTimePicker
    Friend WithEvents btn_print As Button
End Class
