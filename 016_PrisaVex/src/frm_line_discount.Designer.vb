<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_line_discount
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_item_price = New System.Windows.Forms.TextBox()
        Me.txt_disc_amt = New System.Windows.Forms.TextBox()
        Me.txt_disc_perc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_current_price = New System.Windows.Forms.TextBox()
        Me.txt_disc_permit_user = New System.Windows.Forms.TextBox()
        Me.CashKeys1 = New PrisaVex.MyKeys()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_disc_permit_item = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_includ = New System.Windows.Forms.RadioButton()
        Me.rd_exclud = New System.Windows.Forms.RadioButton()
        Me.rd_non = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Current Item Price"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Discount Permitted"
        '
        'txt_item_price
        '
        Me.txt_item_price.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_item_price.Location = New System.Drawing.Point(121, 71)
        Me.txt_item_price.Name = "txt_item_price"
        Me.txt_item_price.Size = New System.Drawing.Size(177, 26)
        Me.txt_item_price.TabIndex = 0
        '
        'txt_disc_amt
        '
        Me.txt_disc_amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_disc_amt.Location = New System.Drawing.Point(121, 101)
        Me.txt_disc_amt.Name = "txt_disc_amt"
        Me.txt_disc_amt.Size = New System.Drawing.Size(177, 26)
        Me.txt_disc_amt.TabIndex = 1
        '
        'txt_disc_perc
        '
        Me.txt_disc_perc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_disc_perc.Location = New System.Drawing.Point(121, 131)
        Me.txt_disc_perc.Name = "txt_disc_perc"
        Me.txt_disc_perc.Size = New System.Drawing.Size(177, 26)
        Me.txt_disc_perc.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "Item Price"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "Discount Per"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "Discount Amt."
        '
        'txt_current_price
        '
        Me.txt_current_price.Location = New System.Drawing.Point(121, 9)
        Me.txt_current_price.Name = "txt_current_price"
        Me.txt_current_price.ReadOnly = True
        Me.txt_current_price.Size = New System.Drawing.Size(177, 20)
        Me.txt_current_price.TabIndex = 62
        '
        'txt_disc_permit_user
        '
        Me.txt_disc_permit_user.Location = New System.Drawing.Point(121, 46)
        Me.txt_disc_permit_user.Name = "txt_disc_permit_user"
        Me.txt_disc_permit_user.ReadOnly = True
        Me.txt_disc_permit_user.Size = New System.Drawing.Size(74, 20)
        Me.txt_disc_permit_user.TabIndex = 62
        '
        'CashKeys1
        '
        Me.CashKeys1.AutoSize = True
        Me.CashKeys1.BackColor = System.Drawing.Color.Transparent
        Me.CashKeys1.Location = New System.Drawing.Point(111, 165)
        Me.CashKeys1.Name = "CashKeys1"
        Me.CashKeys1.Size = New System.Drawing.Size(232, 261)
        Me.CashKeys1.TabIndex = 4
        '
        'Button25
        '
        Me.Button25.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button25.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Maroon
        Me.Button25.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button25.Image = My.Resources.Resources.agree32
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button25.Location = New System.Drawing.Point(227, 426)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(113, 67)
        Me.Button25.TabIndex = 5
        Me.Button25.TabStop = False
        Me.Button25.Text = "OK"
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Maroon
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button1.Image = My.Resources.Resources.cancel32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.Location = New System.Drawing.Point(114, 426)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(113, 67)
        Me.Button1.TabIndex = 6
        Me.Button1.TabStop = False
        Me.Button1.Text = "Close"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txt_disc_permit_item
        '
        Me.txt_disc_permit_item.Location = New System.Drawing.Point(223, 47)
        Me.txt_disc_permit_item.Name = "txt_disc_permit_item"
        Me.txt_disc_permit_item.ReadOnly = True
        Me.txt_disc_permit_item.Size = New System.Drawing.Size(75, 20)
        Me.txt_disc_permit_item.TabIndex = 69
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(227, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 70
        Me.Label6.Text = "Max Per Item"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(121, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 71
        Me.Label7.Text = "Max Per User"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rd_non)
        Me.GroupBox1.Controls.Add(Me.rd_exclud)
        Me.GroupBox1.Controls.Add(Me.rd_includ)
        Me.GroupBox1.Location = New System.Drawing.Point(304, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(139, 148)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vat billModel"
        '
        'rd_includ
        '
        Me.rd_includ.AutoSize = True
        Me.rd_includ.Location = New System.Drawing.Point(14, 23)
        Me.rd_includ.Name = "rd_includ"
        Me.rd_includ.Size = New System.Drawing.Size(111, 17)
        Me.rd_includ.TabIndex = 0
        Me.rd_includ.TabStop = True
        Me.rd_includ.Text = "VAT Include Price"
        Me.rd_includ.UseVisualStyleBackColor = True
        '
        'rd_exclud
        '
        Me.rd_exclud.AutoSize = True
        Me.rd_exclud.Location = New System.Drawing.Point(14, 64)
        Me.rd_exclud.Name = "rd_exclud"
        Me.rd_exclud.Size = New System.Drawing.Size(108, 17)
        Me.rd_exclud.TabIndex = 1
        Me.rd_exclud.TabStop = True
        Me.rd_exclud.Text = "VAT Exclud Price"
        Me.rd_exclud.UseVisualStyleBackColor = True
        '
        'rd_non
        '
        Me.rd_non.AutoSize = True
        Me.rd_non.Location = New System.Drawing.Point(14, 105)
        Me.rd_non.Name = "rd_non"
        Me.rd_non.Size = New System.Drawing.Size(69, 17)
        Me.rd_non.TabIndex = 2
        Me.rd_non.TabStop = True
        Me.rd_non.Text = "Non VAT"
        Me.rd_non.UseVisualStyleBackColor = True
        '
        'frm_line_discount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 503)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_disc_permit_item)
        Me.Controls.Add(Me.CashKeys1)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_disc_perc)
        Me.Controls.Add(Me.txt_disc_amt)
        Me.Controls.Add(Me.txt_disc_permit_user)
        Me.Controls.Add(Me.txt_current_price)
        Me.Controls.Add(Me.txt_item_price)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_line_discount"
        Me.Text = "Edit Item"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_item_price As System.Windows.Forms.TextBox
    Friend WithEvents txt_disc_amt As System.Windows.Forms.TextBox
    Friend WithEvents txt_disc_perc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_current_price As System.Windows.Forms.TextBox
    Friend WithEvents txt_disc_permit_user As System.Windows.Forms.TextBox
    Friend WithEvents CashKeys1 As PrisaVex.MyKeys
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_disc_permit_item As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_non As System.Windows.Forms.RadioButton
    Friend WithEvents rd_exclud As System.Windows.Forms.RadioButton
    Friend WithEvents rd_includ As System.Windows.Forms.RadioButton
End Class
