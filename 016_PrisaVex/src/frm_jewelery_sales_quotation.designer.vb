<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_jewelery_sales_quotation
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
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_lpo = New System.Windows.Forms.TextBox()
        Me.lbl_other_ref = New System.Windows.Forms.Label()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.usr_sales1 = New PrisaVex.usr_sales()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 62)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gp_customer
        '
        Me.gp_customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_customer.Controls.Add(Me.lbl_add_new)
        Me.gp_customer.Controls.Add(Me.txt_cust_code)
        Me.gp_customer.Controls.Add(Me.lbl_edit_customer)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_cust_name)
        Me.gp_customer.Controls.Add(Me.Button3)
        Me.gp_customer.Controls.Add(Me.lbl_receipt_voucher)
        Me.gp_customer.Controls.Add(Me.lbl_customer_report)
        Me.gp_customer.Location = New System.Drawing.Point(652, 69)
        Me.gp_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Padding = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Size = New System.Drawing.Size(785, 206)
        Me.gp_customer.TabIndex = 88
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Customer"
        '
        'lbl_add_new
        '
        Me.lbl_add_new.AutoSize = True
        Me.lbl_add_new.Location = New System.Drawing.Point(498, 54)
        Me.lbl_add_new.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Size = New System.Drawing.Size(128, 17)
        Me.lbl_add_new.TabIndex = 125
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(137, 27)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(142, 22)
        Me.txt_cust_code.TabIndex = 0
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(394, 54)
        Me.lbl_edit_customer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(32, 17)
        Me.lbl_edit_customer.TabIndex = 125
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 30)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 17)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(283, 27)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(434, 22)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(720, 23)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 30)
        Me.Button3.TabIndex = 114
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(134, 54)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(113, 17)
        Me.lbl_receipt_voucher.TabIndex = 124
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'lbl_customer_report
        '
        Me.lbl_customer_report.AutoSize = True
        Me.lbl_customer_report.Location = New System.Drawing.Point(280, 54)
        Me.lbl_customer_report.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Size = New System.Drawing.Size(51, 17)
        Me.lbl_customer_report.TabIndex = 122
        Me.lbl_customer_report.TabStop = True
        Me.lbl_customer_report.Text = "Report"
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_rmarks.Location = New System.Drawing.Point(108, 88)
        Me.txt_rmarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rmarks.Multiline = True
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_rmarks.Size = New System.Drawing.Size(511, 110)
        Me.txt_rmarks.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(17, 88)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 17)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_lpo)
        Me.GroupBox1.Controls.Add(Me.lbl_other_ref)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 69)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(631, 206)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'txt_lpo
        '
        Me.txt_lpo.Location = New System.Drawing.Point(108, 58)
        Me.txt_lpo.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_lpo.Name = "txt_lpo"
        Me.txt_lpo.Size = New System.Drawing.Size(151, 22)
        Me.txt_lpo.TabIndex = 100
        '
        'lbl_other_ref
        '
        Me.lbl_other_ref.AutoSize = True
        Me.lbl_other_ref.Location = New System.Drawing.Point(17, 61)
        Me.lbl_other_ref.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_other_ref.Name = "lbl_other_ref"
        Me.lbl_other_ref.Size = New System.Drawing.Size(74, 17)
        Me.lbl_other_ref.TabIndex = 101
        Me.lbl_other_ref.Text = "Other Ref."
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(415, 22)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(204, 32)
        Me.txt_doc_date.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(315, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 17)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 17)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(108, 27)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(151, 22)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(70, 62)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(75, 51)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'usr_sales1
        '
        Me.usr_sales1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usr_sales1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usr_sales1.check_stock_before_sales = False
        Me.usr_sales1.Commision_Method = PrisaVex.usr_sales.CommisionMethod.Before_Vat
        Me.usr_sales1.Cost_Method = PrisaVex.usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.dst_data = Nothing
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.isLoading = False
        Me.usr_sales1.Location = New System.Drawing.Point(3, 284)
        Me.usr_sales1.Margin = New System.Windows.Forms.Padding(5)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(1443, 365)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 87
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton, Me.btn_send_mail})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1450, 65)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(73, 62)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frm_jewelery_sales_quotation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1450, 650)
        Me.Controls.Add(Me.gp_customer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.usr_sales1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frm_jewelery_sales_quotation"
        Me.Text = "Sales Quotation"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button15 As ToolStripButton
    Friend WithEvents Button9 As ToolStripButton
    Friend WithEvents gp_customer As GroupBox
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents Button10 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents usr_sales1 As usr_sales
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_lpo As TextBox
    Friend WithEvents lbl_other_ref As Label
    Friend WithEvents btn_send_mail As ToolStripButton
    Friend WithEvents lbl_customer_report As LinkLabel
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents lbl_edit_customer As LinkLabel
End Class
