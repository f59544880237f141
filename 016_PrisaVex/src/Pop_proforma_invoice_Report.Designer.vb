<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pop_proforma_invoice_Report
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
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDocRefTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDocRefFrom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSupp_CodeFrom = New System.Windows.Forms.TextBox()
        Me.txtDESCFrom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDESCTo = New System.Windows.Forms.TextBox()
        Me.txtSupp_CodeTo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskedBoX()
        Me.MaskedTextBox1 = New PrisaVex.MaskedBoX()
        Me.Usr_document_status1 = New usr_document_status()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Document Date From"
        '
        'txtDocRefTo
        '
        Me.txtDocRefTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefTo.Location = New System.Drawing.Point(163, 55)
        Me.txtDocRefTo.Name = "txtDocRefTo"
        Me.txtDocRefTo.Size = New System.Drawing.Size(131, 20)
        Me.txtDocRefTo.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Document Ref. To"
        '
        'txtDocRefFrom
        '
        Me.txtDocRefFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefFrom.Location = New System.Drawing.Point(163, 30)
        Me.txtDocRefFrom.Name = "txtDocRefFrom"
        Me.txtDocRefFrom.Size = New System.Drawing.Size(131, 20)
        Me.txtDocRefFrom.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Document Ref. From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Document Date To"
        '
        'txtSupp_CodeFrom
        '
        Me.txtSupp_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSupp_CodeFrom.Location = New System.Drawing.Point(163, 140)
        Me.txtSupp_CodeFrom.Name = "txtSupp_CodeFrom"
        Me.txtSupp_CodeFrom.Size = New System.Drawing.Size(131, 20)
        Me.txtSupp_CodeFrom.TabIndex = 4
        '
        'txtDESCFrom
        '
        Me.txtDESCFrom.BackColor = System.Drawing.Color.White
        Me.txtDESCFrom.Location = New System.Drawing.Point(296, 140)
        Me.txtDESCFrom.Name = "txtDESCFrom"
        Me.txtDESCFrom.ReadOnly = True
        Me.txtDESCFrom.Size = New System.Drawing.Size(213, 20)
        Me.txtDESCFrom.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Supplier Code  To"
        '
        'txtDESCTo
        '
        Me.txtDESCTo.BackColor = System.Drawing.Color.White
        Me.txtDESCTo.Location = New System.Drawing.Point(296, 166)
        Me.txtDESCTo.Name = "txtDESCTo"
        Me.txtDESCTo.ReadOnly = True
        Me.txtDESCTo.Size = New System.Drawing.Size(213, 20)
        Me.txtDESCTo.TabIndex = 18
        '
        'txtSupp_CodeTo
        '
        Me.txtSupp_CodeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSupp_CodeTo.Location = New System.Drawing.Point(163, 166)
        Me.txtSupp_CodeTo.Name = "txtSupp_CodeTo"
        Me.txtSupp_CodeTo.Size = New System.Drawing.Size(131, 20)
        Me.txtSupp_CodeTo.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 143)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Supplier Code  From"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(12, 307)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(408, 307)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(101, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Show Report"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(160, 110)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(135, 24)
        Me.MaskedTextBox2.TabIndex = 42
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(160, 83)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(135, 24)
        Me.MaskedTextBox1.TabIndex = 41
        '
        'Usr_document_status1
        '
        Me.Usr_document_status1.Location = New System.Drawing.Point(164, 199)
        Me.Usr_document_status1.Name = "Usr_document_status1"
        Me.Usr_document_status1.Size = New System.Drawing.Size(345, 57)
        Me.Usr_document_status1.TabIndex = 43
        '
        'Pop_proforma_invoice_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 354)
        Me.Controls.Add(Me.Usr_document_status1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSupp_CodeTo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.txtDESCTo)
        Me.Controls.Add(Me.MaskedTextBox2)
        Me.Controls.Add(Me.txtDocRefTo)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDocRefFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSupp_CodeFrom)
        Me.Controls.Add(Me.txtDESCFrom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Pop_proforma_invoice_Report"
        Me.Text = "Proforma Invoice"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSupp_CodeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDESCTo As System.Windows.Forms.TextBox
    Friend WithEvents txtSupp_CodeTo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As MaskedBoX
    Friend WithEvents MaskedTextBox1 As MaskedBoX
    Friend WithEvents Usr_document_status1 As usr_document_status

End Class
