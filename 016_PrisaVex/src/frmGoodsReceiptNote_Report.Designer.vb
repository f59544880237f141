<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGoodsReceiptNote_Report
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
        Me.txtDocRefFrom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSupp_CodeTo = New System.Windows.Forms.TextBox()
        Me.txtDESCTo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSupp_CodeFrom = New System.Windows.Forms.TextBox()
        Me.txtDESCFrom = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdposgrn = New System.Windows.Forms.RadioButton()
        Me.rdbackgrn = New System.Windows.Forms.RadioButton()
        Me.rdallgrn = New System.Windows.Forms.RadioButton()
        Me.Usr_document_status1 = New PrisaVex.usr_document_status()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_items = New System.Windows.Forms.RadioButton()
        Me.rd_supplier = New System.Windows.Forms.RadioButton()
        Me.rd_document = New System.Windows.Forms.RadioButton()
        Me.rd_period = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLocnDesc_To
        '
        Me.txtLocnDesc_To.Location = New System.Drawing.Point(284, 107)
        Me.txtLocnDesc_To.Name = "txtLocnDesc_To"
        Me.txtLocnDesc_To.ReadOnly = True
        Me.txtLocnDesc_To.Size = New System.Drawing.Size(315, 20)
        Me.txtLocnDesc_To.TabIndex = 43
        '
        'txtLocnDesc_From
        '
        Me.txtLocnDesc_From.Location = New System.Drawing.Point(284, 81)
        Me.txtLocnDesc_From.Name = "txtLocnDesc_From"
        Me.txtLocnDesc_From.ReadOnly = True
        Me.txtLocnDesc_From.Size = New System.Drawing.Size(315, 20)
        Me.txtLocnDesc_From.TabIndex = 42
        '
        'txtLocnTo
        '
        Me.txtLocnTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtLocnTo.Location = New System.Drawing.Point(150, 107)
        Me.txtLocnTo.Name = "txtLocnTo"
        Me.txtLocnTo.Size = New System.Drawing.Size(128, 20)
        Me.txtLocnTo.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Location To"
        '
        'txtLocnFrom
        '
        Me.txtLocnFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtLocnFrom.Location = New System.Drawing.Point(150, 81)
        Me.txtLocnFrom.Name = "txtLocnFrom"
        Me.txtLocnFrom.Size = New System.Drawing.Size(128, 20)
        Me.txtLocnFrom.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 85)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Location From"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Document Date From"
        '
        'txtDocRefTo
        '
        Me.txtDocRefTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefTo.Location = New System.Drawing.Point(469, 25)
        Me.txtDocRefTo.Name = "txtDocRefTo"
        Me.txtDocRefTo.Size = New System.Drawing.Size(130, 20)
        Me.txtDocRefTo.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(328, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Document Ref. To"
        '
        'txtDocRefFrom
        '
        Me.txtDocRefFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefFrom.Location = New System.Drawing.Point(150, 25)
        Me.txtDocRefFrom.Name = "txtDocRefFrom"
        Me.txtDocRefFrom.Size = New System.Drawing.Size(130, 20)
        Me.txtDocRefFrom.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Document Ref. From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(328, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Document Date To"
        '
        'txtSupp_CodeTo
        '
        Me.txtSupp_CodeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSupp_CodeTo.Location = New System.Drawing.Point(150, 159)
        Me.txtSupp_CodeTo.Name = "txtSupp_CodeTo"
        Me.txtSupp_CodeTo.Size = New System.Drawing.Size(128, 20)
        Me.txtSupp_CodeTo.TabIndex = 7
        '
        'txtDESCTo
        '
        Me.txtDESCTo.Location = New System.Drawing.Point(284, 159)
        Me.txtDESCTo.Name = "txtDESCTo"
        Me.txtDESCTo.ReadOnly = True
        Me.txtDESCTo.Size = New System.Drawing.Size(315, 20)
        Me.txtDESCTo.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Supplier Code  To"
        '
        'txtSupp_CodeFrom
        '
        Me.txtSupp_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSupp_CodeFrom.Location = New System.Drawing.Point(150, 133)
        Me.txtSupp_CodeFrom.Name = "txtSupp_CodeFrom"
        Me.txtSupp_CodeFrom.Size = New System.Drawing.Size(128, 20)
        Me.txtSupp_CodeFrom.TabIndex = 6
        '
        'txtDESCFrom
        '
        Me.txtDESCFrom.Location = New System.Drawing.Point(284, 133)
        Me.txtDESCFrom.Name = "txtDESCFrom"
        Me.txtDESCFrom.ReadOnly = True
        Me.txtDESCFrom.Size = New System.Drawing.Size(315, 20)
        Me.txtDESCFrom.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Supplier Code  From"
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(467, 49)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(130, 24)
        Me.MaskedTextBox2.TabIndex = 45
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(148, 49)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(130, 24)
        Me.MaskedTextBox1.TabIndex = 44
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(14, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(501, 408)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(96, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdposgrn)
        Me.GroupBox1.Controls.Add(Me.rdbackgrn)
        Me.GroupBox1.Controls.Add(Me.rdallgrn)
        Me.GroupBox1.Location = New System.Drawing.Point(150, 249)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(447, 51)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GRN Type"
        '
        'rdposgrn
        '
        Me.rdposgrn.AutoSize = True
        Me.rdposgrn.Location = New System.Drawing.Point(318, 20)
        Me.rdposgrn.Name = "rdposgrn"
        Me.rdposgrn.Size = New System.Drawing.Size(70, 17)
        Me.rdposgrn.TabIndex = 2
        Me.rdposgrn.Text = "Pos GRN"
        Me.rdposgrn.UseVisualStyleBackColor = True
        '
        'rdbackgrn
        '
        Me.rdbackgrn.AutoSize = True
        Me.rdbackgrn.Location = New System.Drawing.Point(165, 20)
        Me.rdbackgrn.Name = "rdbackgrn"
        Me.rdbackgrn.Size = New System.Drawing.Size(106, 17)
        Me.rdbackgrn.TabIndex = 1
        Me.rdbackgrn.Text = "Back office GRN"
        Me.rdbackgrn.UseVisualStyleBackColor = True
        '
        'rdallgrn
        '
        Me.rdallgrn.AutoSize = True
        Me.rdallgrn.Checked = True
        Me.rdallgrn.Location = New System.Drawing.Point(27, 20)
        Me.rdallgrn.Name = "rdallgrn"
        Me.rdallgrn.Size = New System.Drawing.Size(36, 17)
        Me.rdallgrn.TabIndex = 0
        Me.rdallgrn.TabStop = True
        Me.rdallgrn.Text = "All"
        Me.rdallgrn.UseVisualStyleBackColor = True
        '
        'Usr_document_status1
        '
        Me.Usr_document_status1.Location = New System.Drawing.Point(152, 186)
        Me.Usr_document_status1.Name = "Usr_document_status1"
        Me.Usr_document_status1.Size = New System.Drawing.Size(447, 57)
        Me.Usr_document_status1.TabIndex = 47
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rd_period)
        Me.GroupBox2.Controls.Add(Me.rd_items)
        Me.GroupBox2.Controls.Add(Me.rd_supplier)
        Me.GroupBox2.Controls.Add(Me.rd_document)
        Me.GroupBox2.Location = New System.Drawing.Point(150, 306)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(447, 54)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Group By"
        '
        'rd_items
        '
        Me.rd_items.AutoSize = True
        Me.rd_items.Checked = True
        Me.rd_items.Location = New System.Drawing.Point(27, 22)
        Me.rd_items.Name = "rd_items"
        Me.rd_items.Size = New System.Drawing.Size(50, 17)
        Me.rd_items.TabIndex = 2
        Me.rd_items.TabStop = True
        Me.rd_items.Text = "Items"
        Me.rd_items.UseVisualStyleBackColor = True
        '
        'rd_supplier
        '
        Me.rd_supplier.AutoSize = True
        Me.rd_supplier.Location = New System.Drawing.Point(125, 22)
        Me.rd_supplier.Name = "rd_supplier"
        Me.rd_supplier.Size = New System.Drawing.Size(63, 17)
        Me.rd_supplier.TabIndex = 1
        Me.rd_supplier.Text = "Supplier"
        Me.rd_supplier.UseVisualStyleBackColor = True
        '
        'rd_document
        '
        Me.rd_document.AutoSize = True
        Me.rd_document.Location = New System.Drawing.Point(347, 22)
        Me.rd_document.Name = "rd_document"
        Me.rd_document.Size = New System.Drawing.Size(74, 17)
        Me.rd_document.TabIndex = 0
        Me.rd_document.Text = "Document"
        Me.rd_document.UseVisualStyleBackColor = True
        '
        'rd_period
        '
        Me.rd_period.AutoSize = True
        Me.rd_period.Location = New System.Drawing.Point(236, 22)
        Me.rd_period.Name = "rd_period"
        Me.rd_period.Size = New System.Drawing.Size(55, 17)
        Me.rd_period.TabIndex = 3
        Me.rd_period.Text = "Period"
        Me.rd_period.UseVisualStyleBackColor = True
        '
        'frmGoodsReceiptNote_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(615, 455)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Usr_document_status1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MaskedTextBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.txtDESCFrom)
        Me.Controls.Add(Me.txtDocRefTo)
        Me.Controls.Add(Me.txtSupp_CodeFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLocnDesc_To)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtLocnDesc_From)
        Me.Controls.Add(Me.txtDocRefFrom)
        Me.Controls.Add(Me.txtDESCTo)
        Me.Controls.Add(Me.txtLocnFrom)
        Me.Controls.Add(Me.txtLocnTo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSupp_CodeTo)
        Me.Controls.Add(Me.Label7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoodsReceiptNote_Report"
        Me.Text = "Goods Receipt Note Reports"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSupp_CodeTo As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCTo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSupp_CodeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLocnTo As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLocnFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLocnDesc_To As System.Windows.Forms.TextBox
    Friend WithEvents txtLocnDesc_From As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdposgrn As System.Windows.Forms.RadioButton
    Friend WithEvents rdbackgrn As System.Windows.Forms.RadioButton
    Friend WithEvents rdallgrn As System.Windows.Forms.RadioButton
    Friend WithEvents Usr_document_status1 As PrisaVex.usr_document_status
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_items As System.Windows.Forms.RadioButton
    Friend WithEvents rd_supplier As System.Windows.Forms.RadioButton
    Friend WithEvents rd_document As System.Windows.Forms.RadioButton
    Friend WithEvents rd_period As System.Windows.Forms.RadioButton
End Class
