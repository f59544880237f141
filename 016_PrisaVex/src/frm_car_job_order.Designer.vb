<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_car_job_order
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_new = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.btn_find = New System.Windows.Forms.ToolStripButton()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbColor = New System.Windows.Forms.ComboBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.cmbModel = New System.Windows.Forms.ComboBox()
        Me.cmbBrand = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmb_double_gear = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmb_body = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.nm_computer_per = New System.Windows.Forms.NumericUpDown()
        Me.cmb_chassis = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmb_deference = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmb_gear = New System.Windows.Forms.ComboBox()
        Me.lbl_gear = New System.Windows.Forms.Label()
        Me.cmb_computer = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnl_image = New System.Windows.Forms.Panel()
        Me.btn_Inspection = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_note = New System.Windows.Forms.TextBox()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_counter_km = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_board_no = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_car_no = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UsrDocumentTransactions1 = New PrisaVex.UsrDocumentTransactions()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nm_computer_per, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_image.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new, Me.btn_save, Me.btn_delete, Me.btn_find, Me.btn_print, Me.closebutton, Me.btn_send_mail})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1355, 65)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_new
        '
        Me.btn_new.AutoSize = False
        Me.btn_new.BackColor = System.Drawing.Color.Transparent
        Me.btn_new.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_new.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_new.ForeColor = System.Drawing.Color.Black
        Me.btn_new.Image = My.Resources.Resources._New
        Me.btn_new.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_new.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_new.Size = New System.Drawing.Size(75, 51)
        Me.btn_new.Text = "New"
        Me.btn_new.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_save
        '
        Me.btn_save.AutoSize = False
        Me.btn_save.BackColor = System.Drawing.Color.Transparent
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.Black
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(70, 51)
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_delete
        '
        Me.btn_delete.AutoSize = False
        Me.btn_delete.BackColor = System.Drawing.Color.Transparent
        Me.btn_delete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete.ForeColor = System.Drawing.Color.Black
        Me.btn_delete.Image = My.Resources.Resources.Delete
        Me.btn_delete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_delete.Size = New System.Drawing.Size(70, 51)
        Me.btn_delete.Text = "Delete"
        Me.btn_delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_find
        '
        Me.btn_find.AutoSize = False
        Me.btn_find.BackColor = System.Drawing.Color.Transparent
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_find.ForeColor = System.Drawing.Color.Black
        Me.btn_find.Image = My.Resources.Resources.filefind
        Me.btn_find.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_find.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(75, 51)
        Me.btn_find.Text = "Find"
        Me.btn_find.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_print
        '
        Me.btn_print.BackColor = System.Drawing.Color.Transparent
        Me.btn_print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print.ForeColor = System.Drawing.Color.Black
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(64, 62)
        Me.btn_print.Text = "Print"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.closebutton.Size = New System.Drawing.Size(70, 62)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_send_mail
        '
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(73, 62)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbColor)
        Me.GroupBox1.Controls.Add(Me.cmbType)
        Me.GroupBox1.Controls.Add(Me.cmbModel)
        Me.GroupBox1.Controls.Add(Me.cmbBrand)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.cmb_double_gear)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.cmb_body)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.nm_computer_per)
        Me.GroupBox1.Controls.Add(Me.cmb_chassis)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.cmb_deference)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.cmb_gear)
        Me.GroupBox1.Controls.Add(Me.lbl_gear)
        Me.GroupBox1.Controls.Add(Me.cmb_computer)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.pnl_image)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txt_note)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_counter_km)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_board_no)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_car_no)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 65)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1355, 354)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'cmbColor
        '
        Me.cmbColor.FormattingEnabled = True
        Me.cmbColor.Location = New System.Drawing.Point(152, 224)
        Me.cmbColor.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(168, 24)
        Me.cmbColor.TabIndex = 155
        '
        'cmbType
        '
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(152, 192)
        Me.cmbType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(168, 24)
        Me.cmbType.TabIndex = 154
        '
        'cmbModel
        '
        Me.cmbModel.FormattingEnabled = True
        Me.cmbModel.Location = New System.Drawing.Point(152, 160)
        Me.cmbModel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbModel.Name = "cmbModel"
        Me.cmbModel.Size = New System.Drawing.Size(168, 24)
        Me.cmbModel.TabIndex = 153
        '
        'cmbBrand
        '
        Me.cmbBrand.FormattingEnabled = True
        Me.cmbBrand.Location = New System.Drawing.Point(152, 128)
        Me.cmbBrand.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbBrand.Name = "cmbBrand"
        Me.cmbBrand.Size = New System.Drawing.Size(168, 24)
        Me.cmbBrand.TabIndex = 152
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(603, 70)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 16)
        Me.Label18.TabIndex = 151
        Me.Label18.Text = "%"
        '
        'cmb_double_gear
        '
        Me.cmb_double_gear.FormattingEnabled = True
        Me.cmb_double_gear.Location = New System.Drawing.Point(511, 233)
        Me.cmb_double_gear.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_double_gear.Name = "cmb_double_gear"
        Me.cmb_double_gear.Size = New System.Drawing.Size(261, 24)
        Me.cmb_double_gear.TabIndex = 14
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(355, 238)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(84, 16)
        Me.Label17.TabIndex = 149
        Me.Label17.Text = "Double Gear"
        '
        'cmb_body
        '
        Me.cmb_body.FormattingEnabled = True
        Me.cmb_body.Location = New System.Drawing.Point(511, 199)
        Me.cmb_body.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_body.Name = "cmb_body"
        Me.cmb_body.Size = New System.Drawing.Size(640, 24)
        Me.cmb_body.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(355, 204)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(39, 16)
        Me.Label16.TabIndex = 147
        Me.Label16.Text = "Body"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(355, 70)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 16)
        Me.Label12.TabIndex = 146
        Me.Label12.Text = "Percentage"
        '
        'nm_computer_per
        '
        Me.nm_computer_per.Location = New System.Drawing.Point(511, 65)
        Me.nm_computer_per.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_computer_per.Name = "nm_computer_per"
        Me.nm_computer_per.Size = New System.Drawing.Size(84, 22)
        Me.nm_computer_per.TabIndex = 9
        Me.nm_computer_per.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_chassis
        '
        Me.cmb_chassis.FormattingEnabled = True
        Me.cmb_chassis.Location = New System.Drawing.Point(511, 166)
        Me.cmb_chassis.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_chassis.Name = "cmb_chassis"
        Me.cmb_chassis.Size = New System.Drawing.Size(261, 24)
        Me.cmb_chassis.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(355, 171)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 16)
        Me.Label14.TabIndex = 143
        Me.Label14.Text = "Chassis"
        '
        'cmb_deference
        '
        Me.cmb_deference.FormattingEnabled = True
        Me.cmb_deference.Location = New System.Drawing.Point(511, 132)
        Me.cmb_deference.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_deference.Name = "cmb_deference"
        Me.cmb_deference.Size = New System.Drawing.Size(261, 24)
        Me.cmb_deference.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(355, 137)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(131, 16)
        Me.Label13.TabIndex = 143
        Me.Label13.Text = "Difference (Reverse)"
        '
        'cmb_gear
        '
        Me.cmb_gear.FormattingEnabled = True
        Me.cmb_gear.Location = New System.Drawing.Point(511, 97)
        Me.cmb_gear.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_gear.Name = "cmb_gear"
        Me.cmb_gear.Size = New System.Drawing.Size(261, 24)
        Me.cmb_gear.TabIndex = 10
        '
        'lbl_gear
        '
        Me.lbl_gear.AutoSize = True
        Me.lbl_gear.Location = New System.Drawing.Point(355, 102)
        Me.lbl_gear.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_gear.Name = "lbl_gear"
        Me.lbl_gear.Size = New System.Drawing.Size(37, 16)
        Me.lbl_gear.TabIndex = 143
        Me.lbl_gear.Text = "Gear"
        '
        'cmb_computer
        '
        Me.cmb_computer.FormattingEnabled = True
        Me.cmb_computer.Location = New System.Drawing.Point(511, 33)
        Me.cmb_computer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_computer.Name = "cmb_computer"
        Me.cmb_computer.Size = New System.Drawing.Size(261, 24)
        Me.cmb_computer.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(355, 38)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(124, 16)
        Me.Label11.TabIndex = 141
        Me.Label11.Text = "Computer(Machine)"
        '
        'pnl_image
        '
        Me.pnl_image.BackColor = System.Drawing.Color.White
        Me.pnl_image.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pnl_image.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_image.Controls.Add(Me.btn_Inspection)
        Me.pnl_image.Location = New System.Drawing.Point(903, 101)
        Me.pnl_image.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_image.Name = "pnl_image"
        Me.pnl_image.Size = New System.Drawing.Size(249, 86)
        Me.pnl_image.TabIndex = 18
        '
        'btn_Inspection
        '
        Me.btn_Inspection.BackColor = System.Drawing.Color.Transparent
        Me.btn_Inspection.FlatAppearance.BorderSize = 0
        Me.btn_Inspection.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_Inspection.Image = My.Resources.Resources.icons8_edit_property_16
        Me.btn_Inspection.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_Inspection.Location = New System.Drawing.Point(4, 5)
        Me.btn_Inspection.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_Inspection.Name = "btn_Inspection"
        Me.btn_Inspection.Size = New System.Drawing.Size(97, 33)
        Me.btn_Inspection.TabIndex = 0
        Me.btn_Inspection.Text = "Edit"
        Me.btn_Inspection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Inspection.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(27, 294)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(36, 16)
        Me.Label15.TabIndex = 137
        Me.Label15.Text = "Note"
        '
        'txt_note
        '
        Me.txt_note.Location = New System.Drawing.Point(151, 289)
        Me.txt_note.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_note.Multiline = True
        Me.txt_note.Name = "txt_note"
        Me.txt_note.Size = New System.Drawing.Size(1000, 46)
        Me.txt_note.TabIndex = 7
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(899, 30)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(253, 32)
        Me.txt_doc_date.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(813, 38)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 134
        Me.Label10.Text = "Doc Date"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 198)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 16)
        Me.Label9.TabIndex = 132
        Me.Label9.Text = "Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 134)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 16)
        Me.Label7.TabIndex = 130
        Me.Label7.Text = "Brand"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 166)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 16)
        Me.Label6.TabIndex = 128
        Me.Label6.Text = "Model"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 262)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 16)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "Counter Km."
        '
        'txt_counter_km
        '
        Me.txt_counter_km.Location = New System.Drawing.Point(151, 257)
        Me.txt_counter_km.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_counter_km.Name = "txt_counter_km"
        Me.txt_counter_km.Size = New System.Drawing.Size(172, 22)
        Me.txt_counter_km.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 230)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "Color"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 102)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 16)
        Me.Label3.TabIndex = 122
        Me.Label3.Text = "Board No."
        '
        'txt_board_no
        '
        Me.txt_board_no.Location = New System.Drawing.Point(151, 97)
        Me.txt_board_no.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_board_no.Name = "txt_board_no"
        Me.txt_board_no.Size = New System.Drawing.Size(172, 22)
        Me.txt_board_no.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 70)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 16)
        Me.Label2.TabIndex = 120
        Me.Label2.Text = "Car No."
        '
        'txt_car_no
        '
        Me.txt_car_no.Location = New System.Drawing.Point(151, 65)
        Me.txt_car_no.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_car_no.Name = "txt_car_no"
        Me.txt_car_no.Size = New System.Drawing.Size(172, 22)
        Me.txt_car_no.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(1261, 63)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 30)
        Me.Button3.TabIndex = 17
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(903, 65)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(104, 22)
        Me.txt_cust_code.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(813, 70)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 116
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(1011, 65)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(247, 22)
        Me.txt_cust_name.TabIndex = 117
        Me.txt_cust_name.TabStop = False
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(151, 33)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(172, 22)
        Me.txt_doc_ref.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 38)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Job ID"
        '
        'UsrDocumentTransactions1
        '
        Me.UsrDocumentTransactions1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrDocumentTransactions1.DocumentMaster = Nothing
        Me.UsrDocumentTransactions1.Location = New System.Drawing.Point(0, 419)
        Me.UsrDocumentTransactions1.Name = "UsrDocumentTransactions1"
        Me.UsrDocumentTransactions1.selectedBranchCode = Nothing
        Me.UsrDocumentTransactions1.selectedInventoryCode = Nothing
        Me.UsrDocumentTransactions1.selectedPriceList = Nothing
        Me.UsrDocumentTransactions1.Size = New System.Drawing.Size(1355, 493)
        Me.UsrDocumentTransactions1.TabIndex = 2
        '
        'frm_car_job_order
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1355, 912)
        Me.Controls.Add(Me.UsrDocumentTransactions1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frm_car_job_order"
        Me.Text = "Car Job Order"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nm_computer_per, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_image.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btn_new As ToolStripButton
    Friend WithEvents btn_save As ToolStripButton
    Friend WithEvents btn_delete As ToolStripButton
    Friend WithEvents btn_find As ToolStripButton
    Friend WithEvents btn_print As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btn_send_mail As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_board_no As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_car_no As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_counter_km As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents Label10 As Label
    Friend WithEvents btn_Inspection As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents txt_note As TextBox
    Friend WithEvents pnl_image As Panel
    Friend WithEvents Label11 As Label
    Friend WithEvents cmb_gear As ComboBox
    Friend WithEvents lbl_gear As Label
    Friend WithEvents cmb_computer As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents nm_computer_per As NumericUpDown
    Friend WithEvents cmb_deference As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents cmb_chassis As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents cmb_body As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents cmb_double_gear As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents cmbColor As ComboBox
    Friend WithEvents cmbType As ComboBox
    Friend WithEvents cmbModel As ComboBox
    Friend WithEvents cmbBrand As ComboBox
    Friend WithEvents UsrDocumentTransactions1 As UsrDocumentTransactions
End Class
