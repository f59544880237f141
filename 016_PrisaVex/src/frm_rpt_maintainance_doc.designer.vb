<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_rpt_maintainance_doc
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
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_to_doc = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.txt_from_cust = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rd_a4 = New System.Windows.Forms.RadioButton()
        Me.rd_roll = New System.Windows.Forms.RadioButton()
        Me.btn_preview = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dt_fromdate = New MaskBox_Rep()
        Me.dt_to_date = New MaskBox_Rep()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_doc_ref.Location = New System.Drawing.Point(100, 28)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.Size = New System.Drawing.Size(131, 20)
        Me.txt_doc_ref.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From Doc."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To Doc."
        '
        'txt_to_doc
        '
        Me.txt_to_doc.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_to_doc.Location = New System.Drawing.Point(100, 54)
        Me.txt_to_doc.Name = "txt_to_doc"
        Me.txt_to_doc.Size = New System.Drawing.Size(131, 20)
        Me.txt_to_doc.TabIndex = 2
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(234, 81)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(169, 20)
        Me.txt_cust_name.TabIndex = 62
        '
        'txt_from_cust
        '
        Me.txt_from_cust.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_from_cust.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_from_cust.ForeColor = System.Drawing.Color.Black
        Me.txt_from_cust.Location = New System.Drawing.Point(100, 80)
        Me.txt_from_cust.Name = "txt_from_cust"
        Me.txt_from_cust.Size = New System.Drawing.Size(131, 21)
        Me.txt_from_cust.TabIndex = 61
        Me.txt_from_cust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "Customer"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "From Date"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "To Date"
        '
        'rd_a4
        '
        Me.rd_a4.AutoSize = True
        Me.rd_a4.Location = New System.Drawing.Point(166, 19)
        Me.rd_a4.Name = "rd_a4"
        Me.rd_a4.Size = New System.Drawing.Size(38, 17)
        Me.rd_a4.TabIndex = 68
        Me.rd_a4.Text = "A4"
        Me.rd_a4.UseVisualStyleBackColor = True
        '
        'rd_roll
        '
        Me.rd_roll.AutoSize = True
        Me.rd_roll.Checked = True
        Me.rd_roll.Location = New System.Drawing.Point(20, 19)
        Me.rd_roll.Name = "rd_roll"
        Me.rd_roll.Size = New System.Drawing.Size(63, 17)
        Me.rd_roll.TabIndex = 68
        Me.rd_roll.TabStop = True
        Me.rd_roll.Text = "Thermal"
        Me.rd_roll.UseVisualStyleBackColor = True
        '
        'btn_preview
        '
        Me.btn_preview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_preview.Location = New System.Drawing.Point(300, 276)
        Me.btn_preview.Name = "btn_preview"
        Me.btn_preview.Size = New System.Drawing.Size(99, 29)
        Me.btn_preview.TabIndex = 69
        Me.btn_preview.Text = "Preview Report"
        Me.btn_preview.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 276)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(99, 29)
        Me.btn_cancel.TabIndex = 69
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_roll)
        Me.GroupBox1.Controls.Add(Me.rd_a4)
        Me.GroupBox1.Location = New System.Drawing.Point(101, 191)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 51)
        Me.GroupBox1.TabIndex = 70
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Paper Design Size"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Details Report", "Summary Report"})
        Me.ComboBox1.Location = New System.Drawing.Point(101, 164)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(131, 21)
        Me.ComboBox1.TabIndex = 72
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "Report Type"
        '
        'dt_fromdate
        '
        Me.dt_fromdate.Location = New System.Drawing.Point(100, 107)
        Me.dt_fromdate.Name = "dt_fromdate"
        Me.dt_fromdate.Size = New System.Drawing.Size(132, 24)
        Me.dt_fromdate.TabIndex = 74
        '
        'dt_to_date
        '
        Me.dt_to_date.Location = New System.Drawing.Point(100, 134)
        Me.dt_to_date.Name = "dt_to_date"
        Me.dt_to_date.Size = New System.Drawing.Size(132, 24)
        Me.dt_to_date.TabIndex = 75
        '
        'frm_rpt_maintainance_doc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 317)
        Me.Controls.Add(Me.dt_to_date)
        Me.Controls.Add(Me.dt_fromdate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_preview)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_cust_name)
        Me.Controls.Add(Me.txt_from_cust)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_to_doc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_doc_ref)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_rpt_maintainance_doc"
        Me.Text = "Maintainance Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_to_doc As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_from_cust As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rd_a4 As System.Windows.Forms.RadioButton
    Friend WithEvents rd_roll As System.Windows.Forms.RadioButton
    Friend WithEvents btn_preview As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dt_fromdate As MaskBox_Rep
    Friend WithEvents dt_to_date As MaskBox_Rep
End Class
