<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInventoryPorfitability_Report
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtLocnDesc_To = New System.Windows.Forms.TextBox()
        Me.txtLocnDesc_From = New System.Windows.Forms.TextBox()
        Me.txtLocnTo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLocnFrom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDocRefTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDocRefFrom = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_trans = New System.Windows.Forms.RadioButton()
        Me.rd_avg = New System.Windows.Forms.RadioButton()
        Me.rd_buy = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLocnDesc_To
        '
        Me.txtLocnDesc_To.Location = New System.Drawing.Point(252, 51)
        Me.txtLocnDesc_To.Name = "txtLocnDesc_To"
        Me.txtLocnDesc_To.ReadOnly = True
        Me.txtLocnDesc_To.Size = New System.Drawing.Size(263, 20)
        Me.txtLocnDesc_To.TabIndex = 43
        '
        'txtLocnDesc_From
        '
        Me.txtLocnDesc_From.Location = New System.Drawing.Point(252, 25)
        Me.txtLocnDesc_From.Name = "txtLocnDesc_From"
        Me.txtLocnDesc_From.ReadOnly = True
        Me.txtLocnDesc_From.Size = New System.Drawing.Size(263, 20)
        Me.txtLocnDesc_From.TabIndex = 42
        '
        'txtLocnTo
        '
        Me.txtLocnTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtLocnTo.Location = New System.Drawing.Point(129, 51)
        Me.txtLocnTo.Name = "txtLocnTo"
        Me.txtLocnTo.Size = New System.Drawing.Size(121, 20)
        Me.txtLocnTo.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Location To"
        '
        'txtLocnFrom
        '
        Me.txtLocnFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtLocnFrom.Location = New System.Drawing.Point(129, 25)
        Me.txtLocnFrom.Name = "txtLocnFrom"
        Me.txtLocnFrom.Size = New System.Drawing.Size(121, 20)
        Me.txtLocnFrom.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Location From"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Date From"
        '
        'txtDocRefTo
        '
        Me.txtDocRefTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefTo.Location = New System.Drawing.Point(394, 77)
        Me.txtDocRefTo.Name = "txtDocRefTo"
        Me.txtDocRefTo.Size = New System.Drawing.Size(121, 20)
        Me.txtDocRefTo.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(277, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Item Code To"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(277, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Date To"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Item Code  From"
        '
        'txtDocRefFrom
        '
        Me.txtDocRefFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefFrom.Location = New System.Drawing.Point(129, 77)
        Me.txtDocRefFrom.Name = "txtDocRefFrom"
        Me.txtDocRefFrom.Size = New System.Drawing.Size(121, 20)
        Me.txtDocRefFrom.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(12, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(431, 250)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(391, 103)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(124, 24)
        Me.MaskedTextBox2.TabIndex = 45
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(126, 103)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(125, 24)
        Me.MaskedTextBox1.TabIndex = 44
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_buy)
        Me.GroupBox1.Controls.Add(Me.rd_avg)
        Me.GroupBox1.Controls.Add(Me.rd_trans)
        Me.GroupBox1.Location = New System.Drawing.Point(126, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 56)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cost"
        '
        'rd_trans
        '
        Me.rd_trans.AutoSize = True
        Me.rd_trans.Checked = True
        Me.rd_trans.Location = New System.Drawing.Point(20, 20)
        Me.rd_trans.Name = "rd_trans"
        Me.rd_trans.Size = New System.Drawing.Size(79, 17)
        Me.rd_trans.TabIndex = 0
        Me.rd_trans.TabStop = True
        Me.rd_trans.Text = "Trans. Cost"
        Me.rd_trans.UseVisualStyleBackColor = True
        '
        'rd_avg
        '
        Me.rd_avg.AutoSize = True
        Me.rd_avg.Location = New System.Drawing.Point(151, 20)
        Me.rd_avg.Name = "rd_avg"
        Me.rd_avg.Size = New System.Drawing.Size(68, 17)
        Me.rd_avg.TabIndex = 1
        Me.rd_avg.Text = "Avg Cost"
        Me.rd_avg.UseVisualStyleBackColor = True
        '
        'rd_buy
        '
        Me.rd_buy.AutoSize = True
        Me.rd_buy.Location = New System.Drawing.Point(296, 20)
        Me.rd_buy.Name = "rd_buy"
        Me.rd_buy.Size = New System.Drawing.Size(70, 17)
        Me.rd_buy.TabIndex = 2
        Me.rd_buy.Text = "Buy Price"
        Me.rd_buy.UseVisualStyleBackColor = True
        '
        'frmInventoryPorfitability_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(528, 297)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MaskedTextBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLocnFrom)
        Me.Controls.Add(Me.txtDocRefFrom)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtLocnDesc_To)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLocnTo)
        Me.Controls.Add(Me.txtLocnDesc_From)
        Me.Controls.Add(Me.txtDocRefTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmInventoryPorfitability_Report"
        Me.Text = "Inventory Porfitability"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLocnDesc_To As System.Windows.Forms.TextBox
    Friend WithEvents txtLocnDesc_From As System.Windows.Forms.TextBox
    Friend WithEvents txtLocnTo As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLocnFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefFrom As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_buy As System.Windows.Forms.RadioButton
    Friend WithEvents rd_avg As System.Windows.Forms.RadioButton
    Friend WithEvents rd_trans As System.Windows.Forms.RadioButton
End Class
