<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_change_item_price_applytoall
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
        Me.rd_fix_price = New System.Windows.Forms.RadioButton()
        Me.gp_fix_price = New System.Windows.Forms.GroupBox()
        Me.txt_price = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rd_perc_avg_cost = New System.Windows.Forms.RadioButton()
        Me.gp_perc_avg_cost = New System.Windows.Forms.GroupBox()
        Me.txt_percentage = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.rd_perc_from_sales_price = New System.Windows.Forms.RadioButton()
        Me.gp_perc_from_sales_price = New System.Windows.Forms.GroupBox()
        Me.txt_perc_from_sale_price = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gp_fix_price.SuspendLayout()
        Me.gp_perc_avg_cost.SuspendLayout()
        Me.gp_perc_from_sales_price.SuspendLayout()
        Me.SuspendLayout()
        '
        'rd_fix_price
        '
        Me.rd_fix_price.AutoSize = True
        Me.rd_fix_price.Checked = True
        Me.rd_fix_price.Location = New System.Drawing.Point(12, 12)
        Me.rd_fix_price.Name = "rd_fix_price"
        Me.rd_fix_price.Size = New System.Drawing.Size(94, 17)
        Me.rd_fix_price.TabIndex = 0
        Me.rd_fix_price.TabStop = True
        Me.rd_fix_price.Text = "Fix Sales Price"
        Me.rd_fix_price.UseVisualStyleBackColor = True
        '
        'gp_fix_price
        '
        Me.gp_fix_price.Controls.Add(Me.txt_price)
        Me.gp_fix_price.Controls.Add(Me.Label1)
        Me.gp_fix_price.Location = New System.Drawing.Point(30, 12)
        Me.gp_fix_price.Name = "gp_fix_price"
        Me.gp_fix_price.Size = New System.Drawing.Size(268, 53)
        Me.gp_fix_price.TabIndex = 1
        Me.gp_fix_price.TabStop = False
        '
        'txt_price
        '
        Me.txt_price.Location = New System.Drawing.Point(104, 21)
        Me.txt_price.Name = "txt_price"
        Me.txt_price.Size = New System.Drawing.Size(100, 20)
        Me.txt_price.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sales Price"
        '
        'rd_perc_avg_cost
        '
        Me.rd_perc_avg_cost.AutoSize = True
        Me.rd_perc_avg_cost.Location = New System.Drawing.Point(12, 137)
        Me.rd_perc_avg_cost.Name = "rd_perc_avg_cost"
        Me.rd_perc_avg_cost.Size = New System.Drawing.Size(155, 17)
        Me.rd_perc_avg_cost.TabIndex = 2
        Me.rd_perc_avg_cost.Text = "Percentage From AVG Cost"
        Me.rd_perc_avg_cost.UseVisualStyleBackColor = True
        '
        'gp_perc_avg_cost
        '
        Me.gp_perc_avg_cost.Controls.Add(Me.txt_percentage)
        Me.gp_perc_avg_cost.Controls.Add(Me.Label2)
        Me.gp_perc_avg_cost.Enabled = False
        Me.gp_perc_avg_cost.Location = New System.Drawing.Point(30, 137)
        Me.gp_perc_avg_cost.Name = "gp_perc_avg_cost"
        Me.gp_perc_avg_cost.Size = New System.Drawing.Size(268, 60)
        Me.gp_perc_avg_cost.TabIndex = 3
        Me.gp_perc_avg_cost.TabStop = False
        '
        'txt_percentage
        '
        Me.txt_percentage.Location = New System.Drawing.Point(104, 25)
        Me.txt_percentage.Name = "txt_percentage"
        Me.txt_percentage.Size = New System.Drawing.Size(100, 20)
        Me.txt_percentage.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Percentage"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(223, 241)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(12, 241)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'rd_perc_from_sales_price
        '
        Me.rd_perc_from_sales_price.AutoSize = True
        Me.rd_perc_from_sales_price.Location = New System.Drawing.Point(12, 71)
        Me.rd_perc_from_sales_price.Name = "rd_perc_from_sales_price"
        Me.rd_perc_from_sales_price.Size = New System.Drawing.Size(162, 17)
        Me.rd_perc_from_sales_price.TabIndex = 5
        Me.rd_perc_from_sales_price.Text = "Percentage From Sales Price"
        Me.rd_perc_from_sales_price.UseVisualStyleBackColor = True
        '
        'gp_perc_from_sales_price
        '
        Me.gp_perc_from_sales_price.Controls.Add(Me.txt_perc_from_sale_price)
        Me.gp_perc_from_sales_price.Controls.Add(Me.Label3)
        Me.gp_perc_from_sales_price.Enabled = False
        Me.gp_perc_from_sales_price.Location = New System.Drawing.Point(30, 71)
        Me.gp_perc_from_sales_price.Name = "gp_perc_from_sales_price"
        Me.gp_perc_from_sales_price.Size = New System.Drawing.Size(268, 60)
        Me.gp_perc_from_sales_price.TabIndex = 6
        Me.gp_perc_from_sales_price.TabStop = False
        '
        'txt_perc_from_sale_price
        '
        Me.txt_perc_from_sale_price.Location = New System.Drawing.Point(104, 25)
        Me.txt_perc_from_sale_price.Name = "txt_perc_from_sale_price"
        Me.txt_perc_from_sale_price.Size = New System.Drawing.Size(100, 20)
        Me.txt_perc_from_sale_price.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Percentage"
        '
        'frm_change_item_price_applytoall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 276)
        Me.Controls.Add(Me.rd_perc_from_sales_price)
        Me.Controls.Add(Me.gp_perc_from_sales_price)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.rd_perc_avg_cost)
        Me.Controls.Add(Me.gp_perc_avg_cost)
        Me.Controls.Add(Me.rd_fix_price)
        Me.Controls.Add(Me.gp_fix_price)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_change_item_price_applytoall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Apply To All Items"
        Me.gp_fix_price.ResumeLayout(False)
        Me.gp_fix_price.PerformLayout()
        Me.gp_perc_avg_cost.ResumeLayout(False)
        Me.gp_perc_avg_cost.PerformLayout()
        Me.gp_perc_from_sales_price.ResumeLayout(False)
        Me.gp_perc_from_sales_price.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rd_fix_price As System.Windows.Forms.RadioButton
    Friend WithEvents gp_fix_price As System.Windows.Forms.GroupBox
    Friend WithEvents txt_price As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rd_perc_avg_cost As System.Windows.Forms.RadioButton
    Friend WithEvents gp_perc_avg_cost As System.Windows.Forms.GroupBox
    Friend WithEvents txt_percentage As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents rd_perc_from_sales_price As System.Windows.Forms.RadioButton
    Friend WithEvents gp_perc_from_sales_price As System.Windows.Forms.GroupBox
    Friend WithEvents txt_perc_from_sale_price As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
