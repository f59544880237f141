<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_account_transfere
    Inherits PrisaVex.MyFrmStyle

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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_tran_ref = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_to_transfer_charg = New System.Windows.Forms.TextBox()
        Me.txt_from_transfer_charg = New System.Windows.Forms.TextBox()
        Me.rd_cash_to_Cash = New System.Windows.Forms.RadioButton()
        Me.rd_bank_to_Bank = New System.Windows.Forms.RadioButton()
        Me.rd_banktocash = New System.Windows.Forms.RadioButton()
        Me.rd_cashtobank = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_to = New System.Windows.Forms.ComboBox()
        Me.cmb_from = New System.Windows.Forms.ComboBox()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.closebutton, Me.Button15})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(660, 54)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(75, 51)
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
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Visible = False
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 51)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 51)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_tran_ref)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_to_transfer_charg)
        Me.GroupBox1.Controls.Add(Me.txt_from_transfer_charg)
        Me.GroupBox1.Controls.Add(Me.rd_cash_to_Cash)
        Me.GroupBox1.Controls.Add(Me.rd_bank_to_Bank)
        Me.GroupBox1.Controls.Add(Me.rd_banktocash)
        Me.GroupBox1.Controls.Add(Me.rd_cashtobank)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.dt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txt_amt)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_to)
        Me.GroupBox1.Controls.Add(Me.cmb_from)
        Me.GroupBox1.Controls.Add(Me.txt_description)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 66)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(635, 256)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Doc ID"
        '
        'txt_tran_ref
        '
        Me.txt_tran_ref.Location = New System.Drawing.Point(119, 56)
        Me.txt_tran_ref.Name = "txt_tran_ref"
        Me.txt_tran_ref.ReadOnly = True
        Me.txt_tran_ref.Size = New System.Drawing.Size(111, 20)
        Me.txt_tran_ref.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(334, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Transfer Charge"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(334, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Transfer Charge"
        '
        'txt_to_transfer_charg
        '
        Me.txt_to_transfer_charg.Location = New System.Drawing.Point(433, 135)
        Me.txt_to_transfer_charg.Name = "txt_to_transfer_charg"
        Me.txt_to_transfer_charg.Size = New System.Drawing.Size(111, 20)
        Me.txt_to_transfer_charg.TabIndex = 23
        '
        'txt_from_transfer_charg
        '
        Me.txt_from_transfer_charg.Location = New System.Drawing.Point(433, 108)
        Me.txt_from_transfer_charg.Name = "txt_from_transfer_charg"
        Me.txt_from_transfer_charg.Size = New System.Drawing.Size(111, 20)
        Me.txt_from_transfer_charg.TabIndex = 23
        '
        'rd_cash_to_Cash
        '
        Me.rd_cash_to_Cash.AutoSize = True
        Me.rd_cash_to_Cash.Location = New System.Drawing.Point(497, 19)
        Me.rd_cash_to_Cash.Name = "rd_cash_to_Cash"
        Me.rd_cash_to_Cash.Size = New System.Drawing.Size(118, 17)
        Me.rd_cash_to_Cash.TabIndex = 22
        Me.rd_cash_to_Cash.Text = "From Cash To Cash"
        Me.rd_cash_to_Cash.UseVisualStyleBackColor = True
        '
        'rd_bank_to_Bank
        '
        Me.rd_bank_to_Bank.AutoSize = True
        Me.rd_bank_to_Bank.Location = New System.Drawing.Point(337, 19)
        Me.rd_bank_to_Bank.Name = "rd_bank_to_Bank"
        Me.rd_bank_to_Bank.Size = New System.Drawing.Size(116, 17)
        Me.rd_bank_to_Bank.TabIndex = 21
        Me.rd_bank_to_Bank.Text = "From Bank To Bank"
        Me.rd_bank_to_Bank.UseVisualStyleBackColor = True
        '
        'rd_banktocash
        '
        Me.rd_banktocash.AutoSize = True
        Me.rd_banktocash.Location = New System.Drawing.Point(178, 19)
        Me.rd_banktocash.Name = "rd_banktocash"
        Me.rd_banktocash.Size = New System.Drawing.Size(117, 17)
        Me.rd_banktocash.TabIndex = 20
        Me.rd_banktocash.Text = "From Bank To Cash"
        Me.rd_banktocash.UseVisualStyleBackColor = True
        '
        'rd_cashtobank
        '
        Me.rd_cashtobank.AutoSize = True
        Me.rd_cashtobank.Checked = True
        Me.rd_cashtobank.Location = New System.Drawing.Point(19, 19)
        Me.rd_cashtobank.Name = "rd_cashtobank"
        Me.rd_cashtobank.Size = New System.Drawing.Size(117, 17)
        Me.rd_cashtobank.TabIndex = 19
        Me.rd_cashtobank.TabStop = True
        Me.rd_cashtobank.Text = "From Cash To Bank"
        Me.rd_cashtobank.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(452, 166)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Rate"
        '
        'txt_rate
        '
        Me.txt_rate.Location = New System.Drawing.Point(379, 162)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(67, 20)
        Me.txt_rate.TabIndex = 17
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.ItemHeight = 13
        Me.cmb_currency.Items.AddRange(New Object() {"AutoMatic", "Normal"})
        Me.cmb_currency.Location = New System.Drawing.Point(234, 162)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(142, 21)
        Me.cmb_currency.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Doc. Date"
        '
        'dt_doc_date
        '
        Me.dt_doc_date.Location = New System.Drawing.Point(119, 82)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(200, 20)
        Me.dt_doc_date.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 166)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Amount"
        '
        'txt_amt
        '
        Me.txt_amt.Location = New System.Drawing.Point(119, 162)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.Size = New System.Drawing.Size(110, 20)
        Me.txt_amt.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "From Account"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "To Acount"
        '
        'cmb_to
        '
        Me.cmb_to.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_to.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_to.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_to.FormattingEnabled = True
        Me.cmb_to.Location = New System.Drawing.Point(119, 135)
        Me.cmb_to.Name = "cmb_to"
        Me.cmb_to.Size = New System.Drawing.Size(199, 21)
        Me.cmb_to.TabIndex = 6
        '
        'cmb_from
        '
        Me.cmb_from.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_from.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_from.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_from.FormattingEnabled = True
        Me.cmb_from.Location = New System.Drawing.Point(119, 108)
        Me.cmb_from.Name = "cmb_from"
        Me.cmb_from.Size = New System.Drawing.Size(199, 21)
        Me.cmb_from.TabIndex = 6
        '
        'txt_description
        '
        Me.txt_description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_description.Location = New System.Drawing.Point(119, 189)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.Size = New System.Drawing.Size(506, 57)
        Me.txt_description.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Description"
        '
        'frm_account_transfere
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 334)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frm_account_transfere"
        Me.Text = "Account Transfer"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb_from As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dt_doc_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents rd_banktocash As System.Windows.Forms.RadioButton
    Friend WithEvents rd_cashtobank As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmb_to As System.Windows.Forms.ComboBox
    Friend WithEvents rd_cash_to_Cash As System.Windows.Forms.RadioButton
    Friend WithEvents rd_bank_to_Bank As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_from_transfer_charg As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_to_transfer_charg As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_tran_ref As System.Windows.Forms.TextBox
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
End Class
