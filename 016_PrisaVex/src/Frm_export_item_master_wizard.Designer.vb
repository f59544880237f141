<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_export_item_master_wizard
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_non_sales_vat = New System.Windows.Forms.RadioButton()
        Me.rd_under_sales_vat = New System.Windows.Forms.RadioButton()
        Me.rd_any_sales_vat = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rd_non_purchase_vat = New System.Windows.Forms.RadioButton()
        Me.rd_under_purchase_vat = New System.Windows.Forms.RadioButton()
        Me.rd_any_purchase_vat = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rd_non_saleable = New System.Windows.Forms.RadioButton()
        Me.rd_under_saleable = New System.Windows.Forms.RadioButton()
        Me.rd_any_saleable = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmb_on_hand_formula = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_price_list = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 387)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 49)
        Me.Panel1.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(12, 10)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 29)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(313, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 29)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(11, 19)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(318, 82)
        Me.ListBox1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_non_sales_vat)
        Me.GroupBox1.Controls.Add(Me.rd_under_sales_vat)
        Me.GroupBox1.Controls.Add(Me.rd_any_sales_vat)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 130)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(375, 39)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sales Vat Options"
        '
        'rd_non_sales_vat
        '
        Me.rd_non_sales_vat.AutoSize = True
        Me.rd_non_sales_vat.Location = New System.Drawing.Point(282, 16)
        Me.rd_non_sales_vat.Name = "rd_non_sales_vat"
        Me.rd_non_sales_vat.Size = New System.Drawing.Size(64, 17)
        Me.rd_non_sales_vat.TabIndex = 2
        Me.rd_non_sales_vat.Text = "Non Vat"
        Me.rd_non_sales_vat.UseVisualStyleBackColor = True
        '
        'rd_under_sales_vat
        '
        Me.rd_under_sales_vat.AutoSize = True
        Me.rd_under_sales_vat.Location = New System.Drawing.Point(148, 16)
        Me.rd_under_sales_vat.Name = "rd_under_sales_vat"
        Me.rd_under_sales_vat.Size = New System.Drawing.Size(73, 17)
        Me.rd_under_sales_vat.TabIndex = 1
        Me.rd_under_sales_vat.Text = "Under Vat"
        Me.rd_under_sales_vat.UseVisualStyleBackColor = True
        '
        'rd_any_sales_vat
        '
        Me.rd_any_sales_vat.AutoSize = True
        Me.rd_any_sales_vat.Checked = True
        Me.rd_any_sales_vat.Location = New System.Drawing.Point(25, 16)
        Me.rd_any_sales_vat.Name = "rd_any_sales_vat"
        Me.rd_any_sales_vat.Size = New System.Drawing.Size(43, 17)
        Me.rd_any_sales_vat.TabIndex = 0
        Me.rd_any_sales_vat.TabStop = True
        Me.rd_any_sales_vat.Text = "Any"
        Me.rd_any_sales_vat.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(375, 112)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Items Group"
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Image = My.Resources.Resources.delete16
        Me.Button4.Location = New System.Drawing.Point(333, 78)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(36, 23)
        Me.Button4.TabIndex = 5
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = My.Resources.Resources.add16x16
        Me.Button3.Location = New System.Drawing.Point(333, 19)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rd_non_purchase_vat)
        Me.GroupBox3.Controls.Add(Me.rd_under_purchase_vat)
        Me.GroupBox3.Controls.Add(Me.rd_any_purchase_vat)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 170)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(375, 39)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Purchase Vat Options"
        '
        'rd_non_purchase_vat
        '
        Me.rd_non_purchase_vat.AutoSize = True
        Me.rd_non_purchase_vat.Location = New System.Drawing.Point(282, 17)
        Me.rd_non_purchase_vat.Name = "rd_non_purchase_vat"
        Me.rd_non_purchase_vat.Size = New System.Drawing.Size(64, 17)
        Me.rd_non_purchase_vat.TabIndex = 2
        Me.rd_non_purchase_vat.Text = "Non Vat"
        Me.rd_non_purchase_vat.UseVisualStyleBackColor = True
        '
        'rd_under_purchase_vat
        '
        Me.rd_under_purchase_vat.AutoSize = True
        Me.rd_under_purchase_vat.Location = New System.Drawing.Point(148, 17)
        Me.rd_under_purchase_vat.Name = "rd_under_purchase_vat"
        Me.rd_under_purchase_vat.Size = New System.Drawing.Size(73, 17)
        Me.rd_under_purchase_vat.TabIndex = 1
        Me.rd_under_purchase_vat.Text = "Under Vat"
        Me.rd_under_purchase_vat.UseVisualStyleBackColor = True
        '
        'rd_any_purchase_vat
        '
        Me.rd_any_purchase_vat.AutoSize = True
        Me.rd_any_purchase_vat.Checked = True
        Me.rd_any_purchase_vat.Location = New System.Drawing.Point(25, 17)
        Me.rd_any_purchase_vat.Name = "rd_any_purchase_vat"
        Me.rd_any_purchase_vat.Size = New System.Drawing.Size(43, 17)
        Me.rd_any_purchase_vat.TabIndex = 0
        Me.rd_any_purchase_vat.TabStop = True
        Me.rd_any_purchase_vat.Text = "Any"
        Me.rd_any_purchase_vat.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rd_non_saleable)
        Me.GroupBox4.Controls.Add(Me.rd_under_saleable)
        Me.GroupBox4.Controls.Add(Me.rd_any_saleable)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 215)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(375, 39)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Saleable Items"
        '
        'rd_non_saleable
        '
        Me.rd_non_saleable.AutoSize = True
        Me.rd_non_saleable.Location = New System.Drawing.Point(282, 16)
        Me.rd_non_saleable.Name = "rd_non_saleable"
        Me.rd_non_saleable.Size = New System.Drawing.Size(89, 17)
        Me.rd_non_saleable.TabIndex = 2
        Me.rd_non_saleable.Text = "Non Saleable"
        Me.rd_non_saleable.UseVisualStyleBackColor = True
        '
        'rd_under_saleable
        '
        Me.rd_under_saleable.AutoSize = True
        Me.rd_under_saleable.Location = New System.Drawing.Point(148, 16)
        Me.rd_under_saleable.Name = "rd_under_saleable"
        Me.rd_under_saleable.Size = New System.Drawing.Size(71, 17)
        Me.rd_under_saleable.TabIndex = 1
        Me.rd_under_saleable.Text = "Salesable"
        Me.rd_under_saleable.UseVisualStyleBackColor = True
        '
        'rd_any_saleable
        '
        Me.rd_any_saleable.AutoSize = True
        Me.rd_any_saleable.Checked = True
        Me.rd_any_saleable.Location = New System.Drawing.Point(25, 16)
        Me.rd_any_saleable.Name = "rd_any_saleable"
        Me.rd_any_saleable.Size = New System.Drawing.Size(43, 17)
        Me.rd_any_saleable.TabIndex = 0
        Me.rd_any_saleable.TabStop = True
        Me.rd_any_saleable.Text = "Any"
        Me.rd_any_saleable.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmb_on_hand_formula)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 260)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(375, 47)
        Me.GroupBox5.TabIndex = 11
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "On Hand Stock"
        '
        'cmb_on_hand_formula
        '
        Me.cmb_on_hand_formula.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_on_hand_formula.FormattingEnabled = True
        Me.cmb_on_hand_formula.Items.AddRange(New Object() {"", ">", "<", "=", ">=", "<="})
        Me.cmb_on_hand_formula.Location = New System.Drawing.Point(97, 19)
        Me.cmb_on_hand_formula.Name = "cmb_on_hand_formula"
        Me.cmb_on_hand_formula.Size = New System.Drawing.Size(58, 21)
        Me.cmb_on_hand_formula.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Sign"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(223, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Value"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(282, 19)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(87, 20)
        Me.TextBox1.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.cmb_price_list)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 313)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(375, 47)
        Me.GroupBox6.TabIndex = 12
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Price List"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "List Name"
        '
        'cmb_price_list
        '
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_price_list.FormattingEnabled = True
        Me.cmb_price_list.Location = New System.Drawing.Point(96, 15)
        Me.cmb_price_list.Name = "cmb_price_list"
        Me.cmb_price_list.Size = New System.Drawing.Size(272, 21)
        Me.cmb_price_list.TabIndex = 0
        '
        'frm_export_item_master_wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 436)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_export_item_master_wizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Item Master Formula"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_non_sales_vat As System.Windows.Forms.RadioButton
    Friend WithEvents rd_under_sales_vat As System.Windows.Forms.RadioButton
    Friend WithEvents rd_any_sales_vat As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_non_purchase_vat As System.Windows.Forms.RadioButton
    Friend WithEvents rd_under_purchase_vat As System.Windows.Forms.RadioButton
    Friend WithEvents rd_any_purchase_vat As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_non_saleable As System.Windows.Forms.RadioButton
    Friend WithEvents rd_under_saleable As System.Windows.Forms.RadioButton
    Friend WithEvents rd_any_saleable As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_on_hand_formula As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_price_list As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
