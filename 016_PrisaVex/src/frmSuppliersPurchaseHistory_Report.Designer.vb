<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSuppliersPurchaseHistory_Report
    Inherits MyFrmStyle

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MaskedTextBox2 = New MaskBox_Rep()
        Me.MaskedTextBox1 = New MaskBox_Rep()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_post = New System.Windows.Forms.RadioButton()
        Me.rd_open = New System.Windows.Forms.RadioButton()
        Me.rd_all = New System.Windows.Forms.RadioButton()
        Me.Usr_document_types1 = New usr_document_types()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_supp_code = New System.Windows.Forms.TextBox()
        Me.txt_supp_name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(328, 25)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Date To"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 25)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 17)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Date From"
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(397, 23)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(176, 30)
        Me.MaskedTextBox2.TabIndex = 45
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(107, 23)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(167, 30)
        Me.MaskedTextBox1.TabIndex = 44
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(16, 523)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(153, 43)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(460, 523)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(153, 43)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Show Report"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_post)
        Me.GroupBox1.Controls.Add(Me.rd_open)
        Me.GroupBox1.Controls.Add(Me.rd_all)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 173)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(576, 85)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Status"
        '
        'rd_post
        '
        Me.rd_post.AutoSize = True
        Me.rd_post.Checked = True
        Me.rd_post.Location = New System.Drawing.Point(35, 27)
        Me.rd_post.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_post.Name = "rd_post"
        Me.rd_post.Size = New System.Drawing.Size(57, 21)
        Me.rd_post.TabIndex = 2
        Me.rd_post.TabStop = True
        Me.rd_post.Text = "Post"
        Me.rd_post.UseVisualStyleBackColor = True
        '
        'rd_open
        '
        Me.rd_open.AutoSize = True
        Me.rd_open.Location = New System.Drawing.Point(189, 27)
        Me.rd_open.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_open.Name = "rd_open"
        Me.rd_open.Size = New System.Drawing.Size(64, 21)
        Me.rd_open.TabIndex = 1
        Me.rd_open.Text = "Open"
        Me.rd_open.UseVisualStyleBackColor = True
        '
        'rd_all
        '
        Me.rd_all.AutoSize = True
        Me.rd_all.Location = New System.Drawing.Point(359, 27)
        Me.rd_all.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_all.Name = "rd_all"
        Me.rd_all.Size = New System.Drawing.Size(44, 21)
        Me.rd_all.TabIndex = 0
        Me.rd_all.Text = "All"
        Me.rd_all.UseVisualStyleBackColor = True
        '
        'Usr_document_types1
        '
        Me.Usr_document_types1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Usr_document_types1.Document_List = New String() {"GRN", "PO", "PINV", "PR", "PV"}
        Me.Usr_document_types1.Location = New System.Drawing.Point(4, 19)
        Me.Usr_document_types1.Margin = New System.Windows.Forms.Padding(5)
        Me.Usr_document_types1.Name = "Usr_document_types1"
        Me.Usr_document_types1.Size = New System.Drawing.Size(568, 209)
        Me.Usr_document_types1.TabIndex = 47
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Usr_document_types1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 248)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(576, 232)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Document Type"
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(107, 60)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(168, 24)
        Me.cmb_branch.TabIndex = 81
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 68)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 17)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Branch"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.txt_supp_code)
        Me.GroupBox3.Controls.Add(Me.txt_supp_name)
        Me.GroupBox3.Controls.Add(Me.cmb_branch)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox3.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 17)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(597, 499)
        Me.GroupBox3.TabIndex = 82
        Me.GroupBox3.TabStop = False
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(520, 97)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 30)
        Me.Button3.TabIndex = 120
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_supp_code
        '
        Me.txt_supp_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_supp_code.ForeColor = System.Drawing.Color.Black
        Me.txt_supp_code.Location = New System.Drawing.Point(107, 101)
        Me.txt_supp_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_supp_code.Name = "txt_supp_code"
        Me.txt_supp_code.Size = New System.Drawing.Size(151, 22)
        Me.txt_supp_code.TabIndex = 118
        '
        'txt_supp_name
        '
        Me.txt_supp_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_supp_name.Location = New System.Drawing.Point(261, 101)
        Me.txt_supp_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_supp_name.Name = "txt_supp_name"
        Me.txt_supp_name.ReadOnly = True
        Me.txt_supp_name.Size = New System.Drawing.Size(258, 22)
        Me.txt_supp_name.TabIndex = 119
        Me.txt_supp_name.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 104)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Supplier"
        '
        'frmSuppliersPurchaseHistory_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(629, 584)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSuppliersPurchaseHistory_Report"
        Me.Text = "Purchase History"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_post As System.Windows.Forms.RadioButton
    Friend WithEvents rd_open As System.Windows.Forms.RadioButton
    Friend WithEvents rd_all As System.Windows.Forms.RadioButton
    Friend WithEvents Usr_document_types1 As usr_document_types
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_supp_code As TextBox
    Friend WithEvents txt_supp_name As TextBox
End Class
