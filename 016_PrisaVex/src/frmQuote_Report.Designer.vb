<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuote_Report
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
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDocRefTo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDocRefFrom = New System.Windows.Forms.TextBox()
        Me.Usr_document_status1 = New PrisaVex.usr_document_status()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.rd_details = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Location = New System.Drawing.Point(417, 375)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(135, 43)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Show Report"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Location = New System.Drawing.Point(16, 373)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 43)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(204, 128)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(176, 32)
        Me.MaskedTextBox2.TabIndex = 32
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(204, 90)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(176, 32)
        Me.MaskedTextBox1.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 123)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "To Doc.Daye"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 88)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 17)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "From Doc.Daye"
        '
        'txtDocRefTo
        '
        Me.txtDocRefTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefTo.Location = New System.Drawing.Point(206, 51)
        Me.txtDocRefTo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDocRefTo.Name = "txtDocRefTo"
        Me.txtDocRefTo.Size = New System.Drawing.Size(172, 22)
        Me.txtDocRefTo.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 21)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 17)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "From Doc.Ref"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 53)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 17)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "To Doc.Ref"
        '
        'txtDocRefFrom
        '
        Me.txtDocRefFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtDocRefFrom.Location = New System.Drawing.Point(206, 19)
        Me.txtDocRefFrom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDocRefFrom.Name = "txtDocRefFrom"
        Me.txtDocRefFrom.Size = New System.Drawing.Size(172, 22)
        Me.txtDocRefFrom.TabIndex = 0
        '
        'Usr_document_status1
        '
        Me.Usr_document_status1.Location = New System.Drawing.Point(13, 174)
        Me.Usr_document_status1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Usr_document_status1.Name = "Usr_document_status1"
        Me.Usr_document_status1.Size = New System.Drawing.Size(515, 70)
        Me.Usr_document_status1.TabIndex = 33
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_details)
        Me.GroupBox1.Controls.Add(Me.rd_summary)
        Me.GroupBox1.Controls.Add(Me.Usr_document_status1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox1.Controls.Add(Me.txtDocRefFrom)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtDocRefTo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(539, 313)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Checked = True
        Me.rd_summary.Location = New System.Drawing.Point(41, 266)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(88, 21)
        Me.rd_summary.TabIndex = 36
        Me.rd_summary.TabStop = True
        Me.rd_summary.Text = "Summary"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'rd_details
        '
        Me.rd_details.AutoSize = True
        Me.rd_details.Location = New System.Drawing.Point(227, 266)
        Me.rd_details.Name = "rd_details"
        Me.rd_details.Size = New System.Drawing.Size(72, 21)
        Me.rd_details.TabIndex = 36
        Me.rd_details.Text = "Details"
        Me.rd_details.UseVisualStyleBackColor = True
        '
        'frmQuote_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 431)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuote_Report"
        Me.Text = "Sales Quotation Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDocRefFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents Usr_document_status1 As PrisaVex.usr_document_status
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_details As System.Windows.Forms.RadioButton
    Friend WithEvents rd_summary As System.Windows.Forms.RadioButton
End Class
