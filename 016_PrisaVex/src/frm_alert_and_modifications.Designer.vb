<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_alert_and_modifications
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

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.btn_find = New System.Windows.Forms.Button()
    Me.lblDeptCodeTo = New System.Windows.Forms.Label()
    Me.txt_item_name = New System.Windows.Forms.TextBox()
    Me.txt_item_code = New System.Windows.Forms.TextBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.complain_date_lbl = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.buy_date = New System.Windows.Forms.DateTimePicker()
    Me.complain_date = New System.Windows.Forms.DateTimePicker()
    Me.nahra_date_inform = New System.Windows.Forms.DateTimePicker()
    Me.remark = New System.Windows.Forms.TextBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.complain_descr = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.item_country = New System.Windows.Forms.TextBox()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.item_descr = New System.Windows.Forms.TextBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.item_manfactory = New System.Windows.Forms.TextBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.batch_no = New System.Windows.Forms.TextBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.TextBox2 = New System.Windows.Forms.TextBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.TextBox3 = New System.Windows.Forms.TextBox()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.TextBox4 = New System.Windows.Forms.TextBox()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.TextBox5 = New System.Windows.Forms.TextBox()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox2
    '
    Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox2.Controls.Add(Me.Button1)
    Me.GroupBox2.Controls.Add(Me.TextBox5)
    Me.GroupBox2.Controls.Add(Me.Label18)
    Me.GroupBox2.Controls.Add(Me.TextBox4)
    Me.GroupBox2.Controls.Add(Me.Label17)
    Me.GroupBox2.Controls.Add(Me.TextBox3)
    Me.GroupBox2.Controls.Add(Me.Label16)
    Me.GroupBox2.Controls.Add(Me.TextBox2)
    Me.GroupBox2.Controls.Add(Me.Label15)
    Me.GroupBox2.Controls.Add(Me.Label14)
    Me.GroupBox2.Controls.Add(Me.TextBox1)
    Me.GroupBox2.Controls.Add(Me.btn_find)
    Me.GroupBox2.Controls.Add(Me.lblDeptCodeTo)
    Me.GroupBox2.Controls.Add(Me.txt_item_name)
    Me.GroupBox2.Controls.Add(Me.txt_item_code)
    Me.GroupBox2.Controls.Add(Me.Label9)
    Me.GroupBox2.Controls.Add(Me.complain_date_lbl)
    Me.GroupBox2.Controls.Add(Me.Label5)
    Me.GroupBox2.Controls.Add(Me.buy_date)
    Me.GroupBox2.Controls.Add(Me.complain_date)
    Me.GroupBox2.Controls.Add(Me.nahra_date_inform)
    Me.GroupBox2.Controls.Add(Me.remark)
    Me.GroupBox2.Controls.Add(Me.Label7)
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
    Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(796, 432)
    Me.GroupBox2.TabIndex = 95
    Me.GroupBox2.TabStop = False
    '
    'btn_find
    '
    Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btn_find.Image = My.Resources.Resources.icons8_search_16
    Me.btn_find.Location = New System.Drawing.Point(660, 40)
    Me.btn_find.Name = "btn_find"
    Me.btn_find.Size = New System.Drawing.Size(36, 24)
    Me.btn_find.TabIndex = 122
    Me.btn_find.UseVisualStyleBackColor = True
    '
    'lblDeptCodeTo
    '
    Me.lblDeptCodeTo.AutoSize = True
    Me.lblDeptCodeTo.Location = New System.Drawing.Point(25, 46)
    Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
    Me.lblDeptCodeTo.Size = New System.Drawing.Size(44, 13)
    Me.lblDeptCodeTo.TabIndex = 120
    Me.lblDeptCodeTo.Text = "Product"
    '
    'txt_item_name
    '
    Me.txt_item_name.Location = New System.Drawing.Point(399, 42)
    Me.txt_item_name.Name = "txt_item_name"
    Me.txt_item_name.ReadOnly = True
    Me.txt_item_name.Size = New System.Drawing.Size(260, 20)
    Me.txt_item_name.TabIndex = 121
    Me.txt_item_name.Text = " "
    '
    'txt_item_code
    '
    Me.txt_item_code.Location = New System.Drawing.Point(183, 42)
    Me.txt_item_code.Name = "txt_item_code"
    Me.txt_item_code.ReadOnly = True
    Me.txt_item_code.Size = New System.Drawing.Size(214, 20)
    Me.txt_item_code.TabIndex = 119
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(25, 72)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(51, 13)
    Me.Label9.TabIndex = 5
    Me.Label9.Text = "Buy Date"
    '
    'complain_date_lbl
    '
    Me.complain_date_lbl.AutoSize = True
    Me.complain_date_lbl.Location = New System.Drawing.Point(25, 206)
    Me.complain_date_lbl.Name = "complain_date_lbl"
    Me.complain_date_lbl.Size = New System.Drawing.Size(110, 13)
    Me.complain_date_lbl.TabIndex = 5
    Me.complain_date_lbl.Text = "Submition NHRA Date"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(25, 284)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(137, 13)
    Me.Label5.TabIndex = 5
    Me.Label5.Text = "Date Of Cominucation Sent"
    '
    'buy_date
    '
    Me.buy_date.Location = New System.Drawing.Point(183, 68)
    Me.buy_date.Name = "buy_date"
    Me.buy_date.Size = New System.Drawing.Size(214, 20)
    Me.buy_date.TabIndex = 4
    '
    'complain_date
    '
    Me.complain_date.Location = New System.Drawing.Point(183, 202)
    Me.complain_date.Name = "complain_date"
    Me.complain_date.Size = New System.Drawing.Size(214, 20)
    Me.complain_date.TabIndex = 4
    '
    'nahra_date_inform
    '
    Me.nahra_date_inform.Location = New System.Drawing.Point(183, 280)
    Me.nahra_date_inform.Name = "nahra_date_inform"
    Me.nahra_date_inform.Size = New System.Drawing.Size(214, 20)
    Me.nahra_date_inform.TabIndex = 4
    '
    'remark
    '
    Me.remark.Location = New System.Drawing.Point(183, 358)
    Me.remark.Name = "remark"
    Me.remark.Size = New System.Drawing.Size(591, 20)
    Me.remark.TabIndex = 3
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(25, 362)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(43, 13)
    Me.Label7.TabIndex = 2
    Me.Label7.Text = "Remark"
    '
    'complain_descr
    '
    Me.complain_descr.Location = New System.Drawing.Point(183, 150)
    Me.complain_descr.Name = "complain_descr"
    Me.complain_descr.Size = New System.Drawing.Size(591, 20)
    Me.complain_descr.TabIndex = 1
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(25, 154)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(65, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Alert Details"
    '
    'item_country
    '
    Me.item_country.Location = New System.Drawing.Point(560, 124)
    Me.item_country.Name = "item_country"
    Me.item_country.Size = New System.Drawing.Size(214, 20)
    Me.item_country.TabIndex = 1
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(438, 128)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(71, 13)
    Me.Label12.TabIndex = 0
    Me.Label12.Text = "Item Country"
    '
    'item_descr
    '
    Me.item_descr.Location = New System.Drawing.Point(183, 228)
    Me.item_descr.Name = "item_descr"
    Me.item_descr.Size = New System.Drawing.Size(591, 20)
    Me.item_descr.TabIndex = 1
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(25, 232)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(91, 13)
    Me.Label6.TabIndex = 0
    Me.Label6.Text = "Status Of Update"
    '
    'item_manfactory
    '
    Me.item_manfactory.Location = New System.Drawing.Point(183, 124)
    Me.item_manfactory.Name = "item_manfactory"
    Me.item_manfactory.Size = New System.Drawing.Size(214, 20)
    Me.item_manfactory.TabIndex = 1
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(25, 128)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(93, 13)
    Me.Label11.TabIndex = 0
    Me.Label11.Text = "Item Manufactory"
    '
    'batch_no
    '
    Me.batch_no.Location = New System.Drawing.Point(183, 96)
    Me.batch_no.Name = "batch_no"
    Me.batch_no.Size = New System.Drawing.Size(214, 20)
    Me.batch_no.TabIndex = 1
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(25, 100)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(54, 13)
    Me.Label10.TabIndex = 0
    Me.Label10.Text = "Batch No."
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(25, 20)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(53, 13)
    Me.Label14.TabIndex = 124
    Me.Label14.Text = "Doc. Ref."
    '
    'TextBox1
    '
    Me.TextBox1.Location = New System.Drawing.Point(183, 16)
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.ReadOnly = True
    Me.TextBox1.Size = New System.Drawing.Size(214, 20)
    Me.TextBox1.TabIndex = 123
    '
    'TextBox2
    '
    Me.TextBox2.Location = New System.Drawing.Point(183, 176)
    Me.TextBox2.Name = "TextBox2"
    Me.TextBox2.Size = New System.Drawing.Size(591, 20)
    Me.TextBox2.TabIndex = 126
    '
    'Label15
    '
    Me.Label15.AutoSize = True
    Me.Label15.Location = New System.Drawing.Point(25, 180)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(99, 13)
    Me.Label15.TabIndex = 125
    Me.Label15.Text = "Modification Details"
    '
    'TextBox3
    '
    Me.TextBox3.Location = New System.Drawing.Point(183, 254)
    Me.TextBox3.Name = "TextBox3"
    Me.TextBox3.Size = New System.Drawing.Size(591, 20)
    Me.TextBox3.TabIndex = 128
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(25, 258)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(58, 13)
    Me.Label16.TabIndex = 127
    Me.Label16.Text = "Alert Level"
    '
    'TextBox4
    '
    Me.TextBox4.Location = New System.Drawing.Point(183, 306)
    Me.TextBox4.Name = "TextBox4"
    Me.TextBox4.Size = New System.Drawing.Size(591, 20)
    Me.TextBox4.TabIndex = 130
    '
    'Label17
    '
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(25, 310)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(81, 13)
    Me.Label17.TabIndex = 129
    Me.Label17.Text = "Follow Up Done"
    '
    'TextBox5
    '
    Me.TextBox5.Location = New System.Drawing.Point(183, 332)
    Me.TextBox5.Name = "TextBox5"
    Me.TextBox5.Size = New System.Drawing.Size(591, 20)
    Me.TextBox5.TabIndex = 132
    '
    'Label18
    '
    Me.Label18.AutoSize = True
    Me.Label18.Location = New System.Drawing.Point(25, 336)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(148, 13)
    Me.Label18.TabIndex = 131
    Me.Label18.Text = "Receipt Of Cust. Aknowledge"
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(699, 394)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 23)
    Me.Button1.TabIndex = 133
    Me.Button1.Text = "Save"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'frm_alert_and_modifications
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(820, 456)
    Me.Controls.Add(Me.GroupBox2)
    Me.Name = "frm_alert_and_modifications"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Alert & Modifications"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents lblDeptCodeTo As System.Windows.Forms.Label
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents complain_date_lbl As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents buy_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents complain_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents nahra_date_inform As System.Windows.Forms.DateTimePicker
    Friend WithEvents remark As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents complain_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents item_country As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents item_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents item_manfactory As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents batch_no As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
