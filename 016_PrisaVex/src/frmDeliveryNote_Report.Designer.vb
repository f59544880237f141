<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeliveryNote_Report
    Inherits MyFrmStyle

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
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDocRefTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDocRefFrom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Usr_document_status1 = New PrisaVex.usr_document_status()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_grp_non = New System.Windows.Forms.RadioButton()
        Me.rd_grp_item = New System.Windows.Forms.RadioButton()
        Me.rd_grp_customer = New System.Windows.Forms.RadioButton()
        Me.rd_grp_employee = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "From Doc.Date"
        '
        'txtDocRefTo
        '
        Me.txtDocRefTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefTo.Location = New System.Drawing.Point(178, 38)
        Me.txtDocRefTo.Name = "txtDocRefTo"
        Me.txtDocRefTo.Size = New System.Drawing.Size(133, 20)
        Me.txtDocRefTo.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "To Ref.Doc"
        '
        'txtDocRefFrom
        '
        Me.txtDocRefFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefFrom.Location = New System.Drawing.Point(178, 12)
        Me.txtDocRefFrom.Name = "txtDocRefFrom"
        Me.txtDocRefFrom.Size = New System.Drawing.Size(133, 20)
        Me.txtDocRefFrom.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "From Ref.Doc"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "To Doc.Date"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(8, 301)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(177, 94)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(134, 24)
        Me.MaskedTextBox2.TabIndex = 32
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(308, 301)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(98, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(177, 64)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(134, 24)
        Me.MaskedTextBox1.TabIndex = 31
        '
        'Usr_document_status1
        '
        Me.Usr_document_status1.Location = New System.Drawing.Point(10, 146)
        Me.Usr_document_status1.Name = "Usr_document_status1"
        Me.Usr_document_status1.Size = New System.Drawing.Size(399, 57)
        Me.Usr_document_status1.TabIndex = 33
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_grp_employee)
        Me.GroupBox1.Controls.Add(Me.rd_grp_customer)
        Me.GroupBox1.Controls.Add(Me.rd_grp_item)
        Me.GroupBox1.Controls.Add(Me.rd_grp_non)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 209)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(399, 64)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Group By"
        '
        'rd_grp_non
        '
        Me.rd_grp_non.AutoSize = True
        Me.rd_grp_non.Checked = True
        Me.rd_grp_non.Location = New System.Drawing.Point(20, 28)
        Me.rd_grp_non.Name = "rd_grp_non"
        Me.rd_grp_non.Size = New System.Drawing.Size(45, 17)
        Me.rd_grp_non.TabIndex = 0
        Me.rd_grp_non.TabStop = True
        Me.rd_grp_non.Text = "Non"
        Me.rd_grp_non.UseVisualStyleBackColor = True
        '
        'rd_grp_item
        '
        Me.rd_grp_item.AutoSize = True
        Me.rd_grp_item.Location = New System.Drawing.Point(105, 28)
        Me.rd_grp_item.Name = "rd_grp_item"
        Me.rd_grp_item.Size = New System.Drawing.Size(45, 17)
        Me.rd_grp_item.TabIndex = 1
        Me.rd_grp_item.Text = "Item"
        Me.rd_grp_item.UseVisualStyleBackColor = True
        '
        'rd_grp_customer
        '
        Me.rd_grp_customer.AutoSize = True
        Me.rd_grp_customer.Location = New System.Drawing.Point(190, 28)
        Me.rd_grp_customer.Name = "rd_grp_customer"
        Me.rd_grp_customer.Size = New System.Drawing.Size(69, 17)
        Me.rd_grp_customer.TabIndex = 2
        Me.rd_grp_customer.Text = "Customer"
        Me.rd_grp_customer.UseVisualStyleBackColor = True
        '
        'rd_grp_employee
        '
        Me.rd_grp_employee.AutoSize = True
        Me.rd_grp_employee.Location = New System.Drawing.Point(299, 28)
        Me.rd_grp_employee.Name = "rd_grp_employee"
        Me.rd_grp_employee.Size = New System.Drawing.Size(71, 17)
        Me.rd_grp_employee.TabIndex = 3
        Me.rd_grp_employee.Text = "Employee"
        Me.rd_grp_employee.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox2.Controls.Add(Me.txtDocRefTo)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtDocRefFrom)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(399, 130)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        '
        'frmDeliveryNote_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(418, 348)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Usr_document_status1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeliveryNote_Report"
        Me.Text = "Delivery Note"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents Usr_document_status1 As PrisaVex.usr_document_status
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_grp_non As System.Windows.Forms.RadioButton
    Friend WithEvents rd_grp_item As System.Windows.Forms.RadioButton
    Friend WithEvents rd_grp_customer As System.Windows.Forms.RadioButton
    Friend WithEvents rd_grp_employee As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
