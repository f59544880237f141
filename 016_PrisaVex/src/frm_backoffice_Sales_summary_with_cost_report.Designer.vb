<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_backoffice_Sales_summary_with_cost_report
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
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDESCFrom = New System.Windows.Forms.TextBox()
        Me.txtCust_CodeFrom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDESCTo = New System.Windows.Forms.TextBox()
        Me.txtCust_CodeTo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_post = New System.Windows.Forms.RadioButton()
        Me.rd_open = New System.Windows.Forms.RadioButton()
        Me.rd_all = New System.Windows.Forms.RadioButton()
        Me.Usr_document_types1 = New PrisaVex.usr_document_types()
        Me.chk_group_by_customer = New System.Windows.Forms.CheckBox()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(323, 412)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(95, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(13, 412)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "From Customer"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "From Doc. Date"
        '
        'txtDESCFrom
        '
        Me.txtDESCFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtDESCFrom.Location = New System.Drawing.Point(246, 79)
        Me.txtDESCFrom.Name = "txtDESCFrom"
        Me.txtDESCFrom.ReadOnly = True
        Me.txtDESCFrom.Size = New System.Drawing.Size(143, 20)
        Me.txtDESCFrom.TabIndex = 14
        '
        'txtCust_CodeFrom
        '
        Me.txtCust_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtCust_CodeFrom.Location = New System.Drawing.Point(129, 79)
        Me.txtCust_CodeFrom.Name = "txtCust_CodeFrom"
        Me.txtCust_CodeFrom.Size = New System.Drawing.Size(115, 20)
        Me.txtCust_CodeFrom.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "To Customer"
        '
        'txtDESCTo
        '
        Me.txtDESCTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtDESCTo.Location = New System.Drawing.Point(246, 105)
        Me.txtDESCTo.Name = "txtDESCTo"
        Me.txtDESCTo.ReadOnly = True
        Me.txtDESCTo.Size = New System.Drawing.Size(143, 20)
        Me.txtDESCTo.TabIndex = 18
        '
        'txtCust_CodeTo
        '
        Me.txtCust_CodeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtCust_CodeTo.Location = New System.Drawing.Point(129, 105)
        Me.txtCust_CodeTo.Name = "txtCust_CodeTo"
        Me.txtCust_CodeTo.Size = New System.Drawing.Size(115, 20)
        Me.txtCust_CodeTo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "To Doc.Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Usr_document_types1)
        Me.GroupBox1.Controls.Add(Me.chk_group_by_customer)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtDESCFrom)
        Me.GroupBox1.Controls.Add(Me.txtCust_CodeTo)
        Me.GroupBox1.Controls.Add(Me.txtDESCTo)
        Me.GroupBox1.Controls.Add(Me.txtCust_CodeFrom)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(406, 398)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rd_post)
        Me.GroupBox2.Controls.Add(Me.rd_open)
        Me.GroupBox2.Controls.Add(Me.rd_all)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 162)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 55)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Document Status"
        '
        'rd_post
        '
        Me.rd_post.AutoSize = True
        Me.rd_post.Checked = True
        Me.rd_post.Location = New System.Drawing.Point(258, 22)
        Me.rd_post.Name = "rd_post"
        Me.rd_post.Size = New System.Drawing.Size(46, 17)
        Me.rd_post.TabIndex = 2
        Me.rd_post.TabStop = True
        Me.rd_post.Text = "Post"
        Me.rd_post.UseVisualStyleBackColor = True
        '
        'rd_open
        '
        Me.rd_open.AutoSize = True
        Me.rd_open.Location = New System.Drawing.Point(142, 22)
        Me.rd_open.Name = "rd_open"
        Me.rd_open.Size = New System.Drawing.Size(51, 17)
        Me.rd_open.TabIndex = 1
        Me.rd_open.Text = "Open"
        Me.rd_open.UseVisualStyleBackColor = True
        '
        'rd_all
        '
        Me.rd_all.AutoSize = True
        Me.rd_all.Location = New System.Drawing.Point(47, 22)
        Me.rd_all.Name = "rd_all"
        Me.rd_all.Size = New System.Drawing.Size(36, 17)
        Me.rd_all.TabIndex = 0
        Me.rd_all.Text = "All"
        Me.rd_all.UseVisualStyleBackColor = True
        '
        'Usr_document_types1
        '
        Me.Usr_document_types1.Document_List = New String() {"IN", "SR", "POS"}
        Me.Usr_document_types1.Location = New System.Drawing.Point(9, 228)
        Me.Usr_document_types1.Name = "Usr_document_types1"
        Me.Usr_document_types1.Size = New System.Drawing.Size(380, 147)
        Me.Usr_document_types1.TabIndex = 39
        '
        'chk_group_by_customer
        '
        Me.chk_group_by_customer.AutoSize = True
        Me.chk_group_by_customer.Location = New System.Drawing.Point(127, 139)
        Me.chk_group_by_customer.Name = "chk_group_by_customer"
        Me.chk_group_by_customer.Size = New System.Drawing.Size(117, 17)
        Me.chk_group_by_customer.TabIndex = 38
        Me.chk_group_by_customer.Text = "Group By Customer"
        Me.chk_group_by_customer.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(129, 49)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(115, 24)
        Me.MaskedTextBox2.TabIndex = 37
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(129, 19)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(115, 24)
        Me.MaskedTextBox1.TabIndex = 36
        '
        'frm_backoffice_Sales_summary_with_cost_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(430, 459)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_backoffice_Sales_summary_with_cost_report"
        Me.Text = "Sales Summary"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCust_CodeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCFrom As System.Windows.Forms.TextBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCust_CodeTo As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_group_by_customer As System.Windows.Forms.CheckBox
    Friend WithEvents Usr_document_types1 As PrisaVex.usr_document_types
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rd_post As RadioButton
    Friend WithEvents rd_open As RadioButton
    Friend WithEvents rd_all As RadioButton
End Class
