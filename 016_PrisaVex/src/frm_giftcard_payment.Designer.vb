<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_giftcard_payment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_giftcard_payment))
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.txt_find = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_cust_info = New System.Windows.Forms.TextBox()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_remaining = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_used_amount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_discount = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_issue_amount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk_specific_items = New System.Windows.Forms.CheckBox()
        Me.chk_inactive = New System.Windows.Forms.CheckBox()
        Me.txt_from_date = New System.Windows.Forms.TextBox()
        Me.txt_expire_date = New System.Windows.Forms.TextBox()
        Me.txt_descr = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_card_ref = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btn_browse_gift_items = New System.Windows.Forms.Button()
        Me.txt_total_bill = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_pay_now = New System.Windows.Forms.TextBox()
        Me.btn_numbad = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_allow_to_pay = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.Location = New System.Drawing.Point(512, 399)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(131, 38)
        Me.btn_ok.TabIndex = 0
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 399)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(131, 38)
        Me.btn_cancel.TabIndex = 0
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'txt_find
        '
        Me.txt_find.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_find.Location = New System.Drawing.Point(140, 12)
        Me.txt_find.Name = "txt_find"
        Me.txt_find.Size = New System.Drawing.Size(171, 38)
        Me.txt_find.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Gift Card Ref."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(343, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(131, 38)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Find Details"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txt_cust_info
        '
        Me.txt_cust_info.Location = New System.Drawing.Point(130, 66)
        Me.txt_cust_info.Multiline = True
        Me.txt_cust_info.Name = "txt_cust_info"
        Me.txt_cust_info.ReadOnly = True
        Me.txt_cust_info.Size = New System.Drawing.Size(171, 70)
        Me.txt_cust_info.TabIndex = 21
        Me.txt_cust_info.TabStop = False
        '
        'txt_cust_code
        '
        Me.txt_cust_code.Location = New System.Drawing.Point(130, 40)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.ReadOnly = True
        Me.txt_cust_code.Size = New System.Drawing.Size(171, 20)
        Me.txt_cust_code.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Customer"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(333, 205)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Remaining Balance"
        '
        'txt_remaining
        '
        Me.txt_remaining.Location = New System.Drawing.Point(450, 201)
        Me.txt_remaining.Name = "txt_remaining"
        Me.txt_remaining.ReadOnly = True
        Me.txt_remaining.Size = New System.Drawing.Size(171, 20)
        Me.txt_remaining.TabIndex = 31
        Me.txt_remaining.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 205)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Used Amount"
        '
        'txt_used_amount
        '
        Me.txt_used_amount.Location = New System.Drawing.Point(130, 201)
        Me.txt_used_amount.Name = "txt_used_amount"
        Me.txt_used_amount.ReadOnly = True
        Me.txt_used_amount.Size = New System.Drawing.Size(171, 20)
        Me.txt_used_amount.TabIndex = 30
        Me.txt_used_amount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(333, 179)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Discount Amount"
        '
        'txt_discount
        '
        Me.txt_discount.Location = New System.Drawing.Point(450, 175)
        Me.txt_discount.Name = "txt_discount"
        Me.txt_discount.ReadOnly = True
        Me.txt_discount.Size = New System.Drawing.Size(171, 20)
        Me.txt_discount.TabIndex = 25
        Me.txt_discount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 179)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Issue Amount"
        '
        'txt_issue_amount
        '
        Me.txt_issue_amount.Location = New System.Drawing.Point(130, 175)
        Me.txt_issue_amount.Name = "txt_issue_amount"
        Me.txt_issue_amount.ReadOnly = True
        Me.txt_issue_amount.Size = New System.Drawing.Size(171, 20)
        Me.txt_issue_amount.TabIndex = 23
        Me.txt_issue_amount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(333, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Expire Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Starting Date"
        '
        'chk_specific_items
        '
        Me.chk_specific_items.AutoSize = True
        Me.chk_specific_items.Enabled = False
        Me.chk_specific_items.Location = New System.Drawing.Point(445, 16)
        Me.chk_specific_items.Name = "chk_specific_items"
        Me.chk_specific_items.Size = New System.Drawing.Size(92, 17)
        Me.chk_specific_items.TabIndex = 38
        Me.chk_specific_items.Text = "Specific Items"
        Me.chk_specific_items.UseVisualStyleBackColor = True
        '
        'chk_inactive
        '
        Me.chk_inactive.AutoSize = True
        Me.chk_inactive.Enabled = False
        Me.chk_inactive.Location = New System.Drawing.Point(333, 16)
        Me.chk_inactive.Name = "chk_inactive"
        Me.chk_inactive.Size = New System.Drawing.Size(68, 17)
        Me.chk_inactive.TabIndex = 37
        Me.chk_inactive.Text = "In-Active"
        Me.chk_inactive.UseVisualStyleBackColor = True
        '
        'txt_from_date
        '
        Me.txt_from_date.Location = New System.Drawing.Point(130, 149)
        Me.txt_from_date.Name = "txt_from_date"
        Me.txt_from_date.ReadOnly = True
        Me.txt_from_date.Size = New System.Drawing.Size(171, 20)
        Me.txt_from_date.TabIndex = 39
        Me.txt_from_date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_expire_date
        '
        Me.txt_expire_date.Location = New System.Drawing.Point(450, 149)
        Me.txt_expire_date.Name = "txt_expire_date"
        Me.txt_expire_date.ReadOnly = True
        Me.txt_expire_date.Size = New System.Drawing.Size(171, 20)
        Me.txt_expire_date.TabIndex = 40
        Me.txt_expire_date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_descr
        '
        Me.txt_descr.Location = New System.Drawing.Point(333, 40)
        Me.txt_descr.Multiline = True
        Me.txt_descr.Name = "txt_descr"
        Me.txt_descr.ReadOnly = True
        Me.txt_descr.Size = New System.Drawing.Size(288, 94)
        Me.txt_descr.TabIndex = 41
        Me.txt_descr.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_card_ref)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_descr)
        Me.GroupBox1.Controls.Add(Me.txt_expire_date)
        Me.GroupBox1.Controls.Add(Me.txt_from_date)
        Me.GroupBox1.Controls.Add(Me.chk_specific_items)
        Me.GroupBox1.Controls.Add(Me.chk_inactive)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txt_remaining)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txt_used_amount)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt_discount)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_issue_amount)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_cust_info)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.btn_browse_gift_items)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(631, 233)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Gift Card Details"
        '
        'txt_card_ref
        '
        Me.txt_card_ref.Location = New System.Drawing.Point(130, 14)
        Me.txt_card_ref.Name = "txt_card_ref"
        Me.txt_card_ref.ReadOnly = True
        Me.txt_card_ref.Size = New System.Drawing.Size(171, 20)
        Me.txt_card_ref.TabIndex = 44
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Card Ref."
        '
        'btn_browse_gift_items
        '
        Me.btn_browse_gift_items.Location = New System.Drawing.Point(533, 42)
        Me.btn_browse_gift_items.Name = "btn_browse_gift_items"
        Me.btn_browse_gift_items.Size = New System.Drawing.Size(75, 93)
        Me.btn_browse_gift_items.TabIndex = 42
        Me.btn_browse_gift_items.Text = "Browse Gift Card Items"
        Me.btn_browse_gift_items.UseVisualStyleBackColor = True
        Me.btn_browse_gift_items.Visible = False
        '
        'txt_total_bill
        '
        Me.txt_total_bill.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_bill.Location = New System.Drawing.Point(140, 306)
        Me.txt_total_bill.Name = "txt_total_bill"
        Me.txt_total_bill.ReadOnly = True
        Me.txt_total_bill.Size = New System.Drawing.Size(171, 30)
        Me.txt_total_bill.TabIndex = 43
        Me.txt_total_bill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 315)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 13)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Total To Pay"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(343, 315)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Pay Now"
        '
        'txt_pay_now
        '
        Me.txt_pay_now.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_pay_now.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_pay_now.Location = New System.Drawing.Point(460, 306)
        Me.txt_pay_now.Name = "txt_pay_now"
        Me.txt_pay_now.Size = New System.Drawing.Size(141, 30)
        Me.txt_pay_now.TabIndex = 45
        Me.txt_pay_now.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_numbad
        '
        Me.btn_numbad.BackgroundImage = CType(resources.GetObject("btn_numbad.BackgroundImage"), System.Drawing.Image)
        Me.btn_numbad.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_numbad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_numbad.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_numbad.FlatAppearance.BorderSize = 0
        Me.btn_numbad.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_numbad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_numbad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btn_numbad.Image = My.Resources.Resources.icons8_pin_pad_24
        Me.btn_numbad.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_numbad.Location = New System.Drawing.Point(602, 306)
        Me.btn_numbad.Margin = New System.Windows.Forms.Padding(1)
        Me.btn_numbad.Name = "btn_numbad"
        Me.btn_numbad.Size = New System.Drawing.Size(39, 30)
        Me.btn_numbad.TabIndex = 47
        Me.btn_numbad.TabStop = False
        Me.btn_numbad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_numbad.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(20, 351)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 13)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "Alow To Pay"
        '
        'txt_allow_to_pay
        '
        Me.txt_allow_to_pay.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_allow_to_pay.Location = New System.Drawing.Point(140, 342)
        Me.txt_allow_to_pay.Name = "txt_allow_to_pay"
        Me.txt_allow_to_pay.ReadOnly = True
        Me.txt_allow_to_pay.Size = New System.Drawing.Size(171, 30)
        Me.txt_allow_to_pay.TabIndex = 48
        Me.txt_allow_to_pay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(288, 378)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 13)
        Me.Label13.TabIndex = 50
        Me.Label13.Text = "Gift Card Status"
        '
        'lbl_status
        '
        Me.lbl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status.Location = New System.Drawing.Point(150, 396)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(356, 43)
        Me.lbl_status.TabIndex = 51
        Me.lbl_status.Text = "..."
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frm_giftcard_payment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 446)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txt_allow_to_pay)
        Me.Controls.Add(Me.btn_numbad)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txt_pay_now)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txt_total_bill)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_find)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_ok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_giftcard_payment"
        Me.Text = "Gift Card"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btn_ok As Button
    Friend WithEvents btn_cancel As Button
    Friend WithEvents txt_find As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents txt_cust_info As TextBox
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents txt_remaining As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txt_used_amount As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_discount As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_issue_amount As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents chk_specific_items As CheckBox
    Friend WithEvents chk_inactive As CheckBox
    Friend WithEvents txt_from_date As TextBox
    Friend WithEvents txt_expire_date As TextBox
    Friend WithEvents txt_descr As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_browse_gift_items As Button
    Friend WithEvents txt_total_bill As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents txt_pay_now As TextBox
    Friend WithEvents btn_numbad As Button
    Friend WithEvents txt_card_ref As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txt_allow_to_pay As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents lbl_status As Label
End Class
