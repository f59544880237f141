<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Cr_customer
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.TXTBAL = New System.Windows.Forms.TextBox()
        Me.TXTAMT = New System.Windows.Forms.TextBox()
        Me.TXTAMTPAY = New System.Windows.Forms.TextBox()
        Me.TXTNAME = New System.Windows.Forms.TextBox()
        Me.TXTID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chk_zerobalance = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = Global.PrisaVex.My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(889, 54)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = Global.PrisaVex.My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(65, 51)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = Global.PrisaVex.My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.Button10.Click, AddressOf Me.Button10_Click_1
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Enabled = False
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = Global.PrisaVex.My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Enabled = False
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = Global.PrisaVex.My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = Global.PrisaVex.My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 51)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = Global.PrisaVex.My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 51)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton1.Image = Global.PrisaVex.My.Resources.Resources.icons8_Wrench_24
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(104, 51)
        Me.ToolStripButton1.Text = "Re_Calculate"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXTBAL
        '
        Me.TXTBAL.BackColor = System.Drawing.Color.LightGray
        Me.TXTBAL.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.TXTBAL.Location = New System.Drawing.Point(116, 114)
        Me.TXTBAL.Name = "TXTBAL"
        Me.TXTBAL.ReadOnly = True
        Me.TXTBAL.Size = New System.Drawing.Size(125, 32)
        Me.TXTBAL.TabIndex = 9
        Me.TXTBAL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TXTAMT
        '
        Me.TXTAMT.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.TXTAMT.Location = New System.Drawing.Point(523, 76)
        Me.TXTAMT.Name = "TXTAMT"
        Me.TXTAMT.ReadOnly = True
        Me.TXTAMT.Size = New System.Drawing.Size(125, 32)
        Me.TXTAMT.TabIndex = 8
        Me.TXTAMT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TXTAMTPAY
        '
        Me.TXTAMTPAY.BackColor = System.Drawing.Color.LightGray
        Me.TXTAMTPAY.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.TXTAMTPAY.Location = New System.Drawing.Point(116, 76)
        Me.TXTAMTPAY.Name = "TXTAMTPAY"
        Me.TXTAMTPAY.ReadOnly = True
        Me.TXTAMTPAY.Size = New System.Drawing.Size(125, 32)
        Me.TXTAMTPAY.TabIndex = 7
        Me.TXTAMTPAY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TXTNAME
        '
        Me.TXTNAME.BackColor = System.Drawing.Color.LightGray
        Me.TXTNAME.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.TXTNAME.Location = New System.Drawing.Point(523, 38)
        Me.TXTNAME.Name = "TXTNAME"
        Me.TXTNAME.ReadOnly = True
        Me.TXTNAME.Size = New System.Drawing.Size(258, 32)
        Me.TXTNAME.TabIndex = 6
        '
        'TXTID
        '
        Me.TXTID.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TXTID.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.TXTID.Location = New System.Drawing.Point(116, 38)
        Me.TXTID.Name = "TXTID"
        Me.TXTID.Size = New System.Drawing.Size(125, 32)
        Me.TXTID.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Balance"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(419, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Amount"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Amt To Pay"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(419, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Customer Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cust. Code"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btn_cancel)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.chk_zerobalance)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Controls.Add(Me.TXTAMT)
        Me.GroupBox1.Controls.Add(Me.TXTBAL)
        Me.GroupBox1.Controls.Add(Me.TXTNAME)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXTID)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXTAMTPAY)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(865, 545)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'btn_cancel
        '
        Me.btn_cancel.Location = New System.Drawing.Point(247, 125)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(151, 21)
        Me.btn_cancel.TabIndex = 14
        Me.btn_cancel.Text = "Cancel Selected Bill"
        Me.btn_cancel.UseVisualStyleBackColor = True
        Me.btn_cancel.Visible = False
        '
        'Button2
        '
        Me.Button2.Image = Global.PrisaVex.My.Resources.Resources.filefind
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(247, 38)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 32)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Find Customer"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chk_zerobalance
        '
        Me.chk_zerobalance.AutoSize = True
        Me.chk_zerobalance.Checked = True
        Me.chk_zerobalance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_zerobalance.Location = New System.Drawing.Point(460, 129)
        Me.chk_zerobalance.Name = "chk_zerobalance"
        Me.chk_zerobalance.Size = New System.Drawing.Size(115, 17)
        Me.chk_zerobalance.TabIndex = 12
        Me.chk_zerobalance.Text = "Hide Zero Balance"
        Me.chk_zerobalance.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(646, 129)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(72, 17)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "Collect All"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(17, 152)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(831, 387)
        Me.DataGridView1.TabIndex = 10
        '
        'Frm_Cr_customer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(889, 614)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Frm_Cr_customer"
        Me.Text = "Receipt Voucher"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TXTBAL As System.Windows.Forms.TextBox
    Friend WithEvents TXTAMT As System.Windows.Forms.TextBox
    Friend WithEvents TXTAMTPAY As System.Windows.Forms.TextBox
    Friend WithEvents TXTNAME As System.Windows.Forms.TextBox
    Friend WithEvents TXTID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_zerobalance As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
