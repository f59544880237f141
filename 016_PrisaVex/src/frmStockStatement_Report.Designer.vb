<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStockStatement_Report
    Inherits MyFrmStyle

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
        Me.lblDeptCodeTo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAcc_CodeFrom = New System.Windows.Forms.TextBox()
        Me.txtDescFrom = New System.Windows.Forms.TextBox()
        Me.dtfrom = New System.Windows.Forms.DateTimePicker()
        Me.dtto = New System.Windows.Forms.DateTimePicker()
        Me.rd_details = New System.Windows.Forms.RadioButton()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Location = New System.Drawing.Point(16, 171)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDeptCodeTo
        '
        Me.lblDeptCodeTo.AutoSize = True
        Me.lblDeptCodeTo.Location = New System.Drawing.Point(17, 22)
        Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
        Me.lblDeptCodeTo.Size = New System.Drawing.Size(81, 13)
        Me.lblDeptCodeTo.TabIndex = 17
        Me.lblDeptCodeTo.Text = "Item Code From"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "To"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "From"
        '
        'txtAcc_CodeFrom
        '
        Me.txtAcc_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtAcc_CodeFrom.Location = New System.Drawing.Point(143, 18)
        Me.txtAcc_CodeFrom.Name = "txtAcc_CodeFrom"
        Me.txtAcc_CodeFrom.Size = New System.Drawing.Size(101, 20)
        Me.txtAcc_CodeFrom.TabIndex = 0
        '
        'txtDescFrom
        '
        Me.txtDescFrom.Location = New System.Drawing.Point(250, 18)
        Me.txtDescFrom.Name = "txtDescFrom"
        Me.txtDescFrom.Size = New System.Drawing.Size(265, 20)
        Me.txtDescFrom.TabIndex = 27
        Me.txtDescFrom.Text = " "
        '
        'dtfrom
        '
        Me.dtfrom.CustomFormat = "yyyy MMMM"
        Me.dtfrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtfrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtfrom.Location = New System.Drawing.Point(143, 71)
        Me.dtfrom.Name = "dtfrom"
        Me.dtfrom.Size = New System.Drawing.Size(256, 23)
        Me.dtfrom.TabIndex = 35
        '
        'dtto
        '
        Me.dtto.CustomFormat = "yyyy MMMM"
        Me.dtto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtto.Location = New System.Drawing.Point(143, 100)
        Me.dtto.Name = "dtto"
        Me.dtto.Size = New System.Drawing.Size(256, 23)
        Me.dtto.TabIndex = 36
        '
        'rd_details
        '
        Me.rd_details.AutoSize = True
        Me.rd_details.Checked = True
        Me.rd_details.Location = New System.Drawing.Point(143, 142)
        Me.rd_details.Name = "rd_details"
        Me.rd_details.Size = New System.Drawing.Size(57, 17)
        Me.rd_details.TabIndex = 37
        Me.rd_details.TabStop = True
        Me.rd_details.Text = "Details"
        Me.rd_details.UseVisualStyleBackColor = True
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Location = New System.Drawing.Point(239, 142)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(68, 17)
        Me.rd_summary.TabIndex = 37
        Me.rd_summary.Text = "Summary"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Location = New System.Drawing.Point(456, 171)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 35)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "Print"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmb_loc
        '
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(143, 44)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(372, 21)
        Me.cmb_loc.TabIndex = 67
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(17, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 66
        Me.Label9.Text = "Location"
        '
        'frmStockStatement_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(555, 218)
        Me.Controls.Add(Me.cmb_loc)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.rd_summary)
        Me.Controls.Add(Me.rd_details)
        Me.Controls.Add(Me.dtto)
        Me.Controls.Add(Me.dtfrom)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDeptCodeTo)
        Me.Controls.Add(Me.txtDescFrom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAcc_CodeFrom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStockStatement_Report"
        Me.Text = "Stock Statement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtAcc_CodeFrom As TextBox
    Friend WithEvents lblDeptCodeTo As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtDescFrom As TextBox
    Friend WithEvents dtfrom As DateTimePicker
    Friend WithEvents dtto As DateTimePicker
    Friend WithEvents rd_details As RadioButton
    Friend WithEvents rd_summary As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents cmb_loc As ComboBox
    Friend WithEvents Label9 As Label
End Class
