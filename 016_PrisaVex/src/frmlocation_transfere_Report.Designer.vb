<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmlocation_transfere_Report
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAcc_CodeFrom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAcc_CodeTo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Usr_document_status1 = New PrisaVex.usr_document_status()
        Me.lbl_branch = New System.Windows.Forms.Label()
        Me.cmb_from_branch = New System.Windows.Forms.ComboBox()
        Me.cmb_from_inv = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.gp_from = New System.Windows.Forms.GroupBox()
        Me.gp_to = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_to_branch = New System.Windows.Forms.ComboBox()
        Me.cmb_to_inv = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gp_from.SuspendLayout()
        Me.gp_to.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Location = New System.Drawing.Point(16, 396)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 43)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Location = New System.Drawing.Point(688, 396)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(116, 43)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(514, 67)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(184, 30)
        Me.MaskedTextBox2.TabIndex = 32
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(139, 60)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(184, 30)
        Me.MaskedTextBox1.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "From Doc.Ref."
        '
        'txtAcc_CodeFrom
        '
        Me.txtAcc_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtAcc_CodeFrom.Location = New System.Drawing.Point(139, 22)
        Me.txtAcc_CodeFrom.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAcc_CodeFrom.Name = "txtAcc_CodeFrom"
        Me.txtAcc_CodeFrom.Size = New System.Drawing.Size(159, 22)
        Me.txtAcc_CodeFrom.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(395, 25)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "To Doc.Ref."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(396, 67)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "To Date"
        '
        'txtAcc_CodeTo
        '
        Me.txtAcc_CodeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtAcc_CodeTo.Location = New System.Drawing.Point(514, 22)
        Me.txtAcc_CodeTo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAcc_CodeTo.Name = "txtAcc_CodeTo"
        Me.txtAcc_CodeTo.Size = New System.Drawing.Size(159, 22)
        Me.txtAcc_CodeTo.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 60)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "From Date"
        '
        'Usr_document_status1
        '
        Me.Usr_document_status1.Location = New System.Drawing.Point(14, 252)
        Me.Usr_document_status1.Margin = New System.Windows.Forms.Padding(5)
        Me.Usr_document_status1.Name = "Usr_document_status1"
        Me.Usr_document_status1.Size = New System.Drawing.Size(455, 70)
        Me.Usr_document_status1.TabIndex = 33
        '
        'lbl_branch
        '
        Me.lbl_branch.AutoSize = True
        Me.lbl_branch.Location = New System.Drawing.Point(22, 28)
        Me.lbl_branch.Name = "lbl_branch"
        Me.lbl_branch.Size = New System.Drawing.Size(49, 16)
        Me.lbl_branch.TabIndex = 83
        Me.lbl_branch.Text = "Branch"
        '
        'cmb_from_branch
        '
        Me.cmb_from_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_from_branch.FormattingEnabled = True
        Me.cmb_from_branch.Location = New System.Drawing.Point(127, 25)
        Me.cmb_from_branch.Name = "cmb_from_branch"
        Me.cmb_from_branch.Size = New System.Drawing.Size(223, 24)
        Me.cmb_from_branch.TabIndex = 82
        '
        'cmb_from_inv
        '
        Me.cmb_from_inv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_from_inv.FormattingEnabled = True
        Me.cmb_from_inv.Location = New System.Drawing.Point(127, 55)
        Me.cmb_from_inv.Name = "cmb_from_inv"
        Me.cmb_from_inv.Size = New System.Drawing.Size(223, 24)
        Me.cmb_from_inv.TabIndex = 81
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 16)
        Me.Label9.TabIndex = 80
        Me.Label9.Text = "Location"
        '
        'gp_from
        '
        Me.gp_from.Controls.Add(Me.lbl_branch)
        Me.gp_from.Controls.Add(Me.cmb_from_branch)
        Me.gp_from.Controls.Add(Me.cmb_from_inv)
        Me.gp_from.Controls.Add(Me.Label9)
        Me.gp_from.Location = New System.Drawing.Point(12, 121)
        Me.gp_from.Name = "gp_from"
        Me.gp_from.Size = New System.Drawing.Size(375, 92)
        Me.gp_from.TabIndex = 84
        Me.gp_from.TabStop = False
        Me.gp_from.Text = "From"
        '
        'gp_to
        '
        Me.gp_to.Controls.Add(Me.Label5)
        Me.gp_to.Controls.Add(Me.cmb_to_branch)
        Me.gp_to.Controls.Add(Me.cmb_to_inv)
        Me.gp_to.Controls.Add(Me.Label6)
        Me.gp_to.Location = New System.Drawing.Point(417, 121)
        Me.gp_to.Name = "gp_to"
        Me.gp_to.Size = New System.Drawing.Size(375, 92)
        Me.gp_to.TabIndex = 85
        Me.gp_to.TabStop = False
        Me.gp_to.Text = "To"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 16)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "Branch"
        '
        'cmb_to_branch
        '
        Me.cmb_to_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_to_branch.FormattingEnabled = True
        Me.cmb_to_branch.Location = New System.Drawing.Point(127, 25)
        Me.cmb_to_branch.Name = "cmb_to_branch"
        Me.cmb_to_branch.Size = New System.Drawing.Size(223, 24)
        Me.cmb_to_branch.TabIndex = 82
        '
        'cmb_to_inv
        '
        Me.cmb_to_inv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_to_inv.FormattingEnabled = True
        Me.cmb_to_inv.Location = New System.Drawing.Point(127, 55)
        Me.cmb_to_inv.Name = "cmb_to_inv"
        Me.cmb_to_inv.Size = New System.Drawing.Size(223, 24)
        Me.cmb_to_inv.TabIndex = 81
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 16)
        Me.Label6.TabIndex = 80
        Me.Label6.Text = "Location"
        '
        'frmlocation_transfere_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(820, 454)
        Me.Controls.Add(Me.gp_to)
        Me.Controls.Add(Me.gp_from)
        Me.Controls.Add(Me.Usr_document_status1)
        Me.Controls.Add(Me.MaskedTextBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAcc_CodeFrom)
        Me.Controls.Add(Me.txtAcc_CodeTo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmlocation_transfere_Report"
        Me.Text = "Location Transfer"
        Me.gp_from.ResumeLayout(False)
        Me.gp_from.PerformLayout()
        Me.gp_to.ResumeLayout(False)
        Me.gp_to.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtAcc_CodeFrom As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtAcc_CodeTo As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents Usr_document_status1 As usr_document_status
    Friend WithEvents lbl_branch As Label
    Friend WithEvents cmb_from_branch As ComboBox
    Friend WithEvents cmb_from_inv As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents gp_from As GroupBox
    Friend WithEvents gp_to As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmb_to_branch As ComboBox
    Friend WithEvents cmb_to_inv As ComboBox
    Friend WithEvents Label6 As Label
End Class
