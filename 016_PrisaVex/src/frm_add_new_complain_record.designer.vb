<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_add_new_complain_record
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.lblDeptCodeTo = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.complain_date_lbl = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.buy_date = New System.Windows.Forms.DateTimePicker()
        Me.complain_date = New System.Windows.Forms.DateTimePicker()
        Me.date_of_closeur = New System.Windows.Forms.DateTimePicker()
        Me.nahra_date_inform = New System.Windows.Forms.DateTimePicker()
        Me.remark = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_action_taken = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.category_of_complain = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.complain_descr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.item_country = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.item_manfactory = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.batch_no = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_recall_reason = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.item_descr = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btn_find)
        Me.GroupBox2.Controls.Add(Me.lblDeptCodeTo)
        Me.GroupBox2.Controls.Add(Me.txt_item_name)
        Me.GroupBox2.Controls.Add(Me.txt_item_code)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.txt_cust_code)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txt_cust_name)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.complain_date_lbl)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.buy_date)
        Me.GroupBox2.Controls.Add(Me.complain_date)
        Me.GroupBox2.Controls.Add(Me.date_of_closeur)
        Me.GroupBox2.Controls.Add(Me.nahra_date_inform)
        Me.GroupBox2.Controls.Add(Me.remark)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_action_taken)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.category_of_complain)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.complain_descr)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.item_country)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.item_descr)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.item_manfactory)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.batch_no)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txt_recall_reason)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(843, 445)
        Me.GroupBox2.TabIndex = 94
        Me.GroupBox2.TabStop = False
        '
        'btn_find
        '
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find.Location = New System.Drawing.Point(525, 73)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(36, 24)
        Me.btn_find.TabIndex = 122
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'lblDeptCodeTo
        '
        Me.lblDeptCodeTo.AutoSize = True
        Me.lblDeptCodeTo.Location = New System.Drawing.Point(26, 79)
        Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
        Me.lblDeptCodeTo.Size = New System.Drawing.Size(44, 13)
        Me.lblDeptCodeTo.TabIndex = 120
        Me.lblDeptCodeTo.Text = "Product"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(264, 75)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(260, 20)
        Me.txt_item_name.TabIndex = 121
        Me.txt_item_name.Text = " "
        '
        'txt_item_code
        '
        Me.txt_item_code.Location = New System.Drawing.Point(148, 75)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.ReadOnly = True
        Me.txt_item_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_code.TabIndex = 119
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(525, 17)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 118
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(148, 19)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_cust_code.TabIndex = 115
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 116
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(264, 19)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.Size = New System.Drawing.Size(260, 20)
        Me.txt_cust_name.TabIndex = 117
        Me.txt_cust_name.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 107)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Buy Date"
        '
        'complain_date_lbl
        '
        Me.complain_date_lbl.AutoSize = True
        Me.complain_date_lbl.Location = New System.Drawing.Point(26, 219)
        Me.complain_date_lbl.Name = "complain_date_lbl"
        Me.complain_date_lbl.Size = New System.Drawing.Size(76, 13)
        Me.complain_date_lbl.TabIndex = 5
        Me.complain_date_lbl.Text = "Complain Date"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(26, 359)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Date Of Closeur"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 331)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Inform NAHRA Date"
        '
        'buy_date
        '
        Me.buy_date.Location = New System.Drawing.Point(148, 103)
        Me.buy_date.Name = "buy_date"
        Me.buy_date.Size = New System.Drawing.Size(214, 20)
        Me.buy_date.TabIndex = 4
        '
        'complain_date
        '
        Me.complain_date.Location = New System.Drawing.Point(148, 215)
        Me.complain_date.Name = "complain_date"
        Me.complain_date.Size = New System.Drawing.Size(214, 20)
        Me.complain_date.TabIndex = 4
        '
        'date_of_closeur
        '
        Me.date_of_closeur.Location = New System.Drawing.Point(148, 355)
        Me.date_of_closeur.Name = "date_of_closeur"
        Me.date_of_closeur.Size = New System.Drawing.Size(214, 20)
        Me.date_of_closeur.TabIndex = 4
        '
        'nahra_date_inform
        '
        Me.nahra_date_inform.Location = New System.Drawing.Point(148, 327)
        Me.nahra_date_inform.Name = "nahra_date_inform"
        Me.nahra_date_inform.Size = New System.Drawing.Size(214, 20)
        Me.nahra_date_inform.TabIndex = 4
        '
        'remark
        '
        Me.remark.Location = New System.Drawing.Point(148, 383)
        Me.remark.Name = "remark"
        Me.remark.Size = New System.Drawing.Size(683, 20)
        Me.remark.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 387)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Remark"
        '
        'txt_action_taken
        '
        Me.txt_action_taken.Location = New System.Drawing.Point(148, 243)
        Me.txt_action_taken.Name = "txt_action_taken"
        Me.txt_action_taken.Size = New System.Drawing.Size(683, 20)
        Me.txt_action_taken.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Action Taken"
        '
        'category_of_complain
        '
        Me.category_of_complain.Location = New System.Drawing.Point(148, 271)
        Me.category_of_complain.Name = "category_of_complain"
        Me.category_of_complain.Size = New System.Drawing.Size(683, 20)
        Me.category_of_complain.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 275)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Category Of Complain"
        '
        'complain_descr
        '
        Me.complain_descr.Location = New System.Drawing.Point(148, 47)
        Me.complain_descr.Name = "complain_descr"
        Me.complain_descr.Size = New System.Drawing.Size(683, 20)
        Me.complain_descr.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Complain Description"
        '
        'item_country
        '
        Me.item_country.Location = New System.Drawing.Point(525, 159)
        Me.item_country.Name = "item_country"
        Me.item_country.Size = New System.Drawing.Size(214, 20)
        Me.item_country.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(403, 163)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Item Country"
        '
        'item_manfactory
        '
        Me.item_manfactory.Location = New System.Drawing.Point(148, 159)
        Me.item_manfactory.Name = "item_manfactory"
        Me.item_manfactory.Size = New System.Drawing.Size(214, 20)
        Me.item_manfactory.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 163)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(93, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Item Manufactory"
        '
        'batch_no
        '
        Me.batch_no.Location = New System.Drawing.Point(148, 131)
        Me.batch_no.Name = "batch_no"
        Me.batch_no.Size = New System.Drawing.Size(214, 20)
        Me.batch_no.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(26, 135)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Batch No."
        '
        'txt_recall_reason
        '
        Me.txt_recall_reason.Location = New System.Drawing.Point(148, 299)
        Me.txt_recall_reason.Name = "txt_recall_reason"
        Me.txt_recall_reason.Size = New System.Drawing.Size(683, 20)
        Me.txt_recall_reason.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 303)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Call Reason"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(766, 473)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(89, 29)
        Me.Button1.TabIndex = 95
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 189)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Item Description"
        '
        'item_descr
        '
        Me.item_descr.Location = New System.Drawing.Point(148, 185)
        Me.item_descr.Name = "item_descr"
        Me.item_descr.Size = New System.Drawing.Size(683, 20)
        Me.item_descr.TabIndex = 1
        '
        'frm_add_new_complain_record
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(867, 514)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_add_new_complain_record"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Complain Record"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents category_of_complain As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_recall_reason As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_action_taken As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nahra_date_inform As System.Windows.Forms.DateTimePicker
    Friend WithEvents remark As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents buy_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents complain_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents batch_no As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents lblDeptCodeTo As System.Windows.Forms.Label
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents item_manfactory As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents item_country As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents complain_date_lbl As System.Windows.Forms.Label
    Friend WithEvents complain_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents date_of_closeur As System.Windows.Forms.DateTimePicker
    Friend WithEvents item_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
