Partial Class frmSalonNewAppointment

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ToolStrip1 = New ToolStrip()
        btnSaveAppointment = New ToolStripButton()
        btnCreateInvoice = New ToolStripButton()
        btnInvocie = New ToolStripButton()
        btnPreviewInvoice = New ToolStripButton()
        btnCancelAppointment = New ToolStripButton()
        btnCreditNote = New ToolStripButton()
        closebutton = New ToolStripButton()
        btnKeyboard = New ToolStripButton()
        GroupBox1 = New GroupBox()
        Label3 = New Label()
        txtCustomerMobile = New TextBox()
        Label1 = New Label()
        txtCustomerCode = New TextBox()
        btnFindCustomer = New Button()
        Button1 = New Button()
        Label2 = New Label()
        txtCusomerName = New TextBox()
        Label4 = New Label()
        dtBirthDate = New DateTimePicker()
        lblyears = New Label()
        GroupBox2 = New GroupBox()
        txtSalesManName = New TextBox()
        Label5 = New Label()
        DateTimePicker2 = New DateTimePicker()
        GroupBox3 = New GroupBox()
        dgServices = New DataGridView()
        Panel1 = New Panel()
        Label6 = New Label()
        txtAppointmentNote = New TextBox()
        Label7 = New Label()
        txtAmount = New TextBox()
        Label8 = New Label()
        txtVatAmt = New TextBox()
        Label9 = New Label()
        txtNetInvoice = New TextBox()
        ToolStrip2 = New ToolStrip()
        btnAddService = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        btnRemoveService = New ToolStripButton()
        ToolStrip1.SuspendLayout()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        Panel1.SuspendLayout()
        ToolStrip2.SuspendLayout()
        CType(dgServices, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AutoSize = False
        ToolStrip1.BackgroundImage = My.Resources.Resources.light
        ToolStrip1.BackgroundImageLayout = ImageLayout.Stretch
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {btnSaveAppointment, btnCreateInvoice, btnInvocie, btnPreviewInvoice, btnCancelAppointment, btnCreditNote, closebutton, btnKeyboard})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(7, 0, 2, 0)
        ToolStrip1.Size = New Size(1000, 66)
        ToolStrip1.TabIndex = 0
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' btnSaveAppointment
        ' 
        btnSaveAppointment.BackColor = Color.Transparent
        btnSaveAppointment.Font = New Font("Tahoma", 9F)
        btnSaveAppointment.ForeColor = Color.Black
        btnSaveAppointment.Image = My.Resources.Resources.Save
        btnSaveAppointment.ImageAlign = ContentAlignment.MiddleLeft
        btnSaveAppointment.ImageScaling = ToolStripItemImageScaling.None
        btnSaveAppointment.ImageTransparentColor = Color.Magenta
        btnSaveAppointment.Name = "btnSaveAppointment"
        btnSaveAppointment.Size = New Size(80, 63)
        btnSaveAppointment.Text = "Save"
        btnSaveAppointment.TextImageRelation = TextImageRelation.ImageBeforeText
        AddHandler btnSaveAppointment.Click, AddressOf btnSaveAppointment_Click_1
        ' 
        ' btnCreateInvoice
        ' 
        btnCreateInvoice.BackColor = Color.Transparent
        btnCreateInvoice.Font = New Font("Tahoma", 9F)
        btnCreateInvoice.ForeColor = Color.Black
        btnCreateInvoice.Image = My.Resources.Resources.icons8_Invoice_24
        btnCreateInvoice.ImageAlign = ContentAlignment.MiddleLeft
        btnCreateInvoice.ImageScaling = ToolStripItemImageScaling.None
        btnCreateInvoice.ImageTransparentColor = Color.Magenta
        btnCreateInvoice.Name = "btnCreateInvoice"
        btnCreateInvoice.Size = New Size(130, 63)
        btnCreateInvoice.Text = "Create Invoice"
        btnCreateInvoice.TextImageRelation = TextImageRelation.ImageBeforeText
        AddHandler btnCreateInvoice.Click, AddressOf btnCreateInvoice_Click
        ' 
        ' btnInvocie
        ' 
        btnInvocie.BackColor = Color.Transparent
        btnInvocie.Font = New Font("Tahoma", 9F)
        btnInvocie.ForeColor = Color.Black
        btnInvocie.Image = My.Resources.Resources.Printer
        btnInvocie.ImageAlign = ContentAlignment.MiddleLeft
        btnInvocie.ImageScaling = ToolStripItemImageScaling.None
        btnInvocie.ImageTransparentColor = Color.Magenta
        btnInvocie.Name = "btnInvocie"
        btnInvocie.Size = New Size(120, 63)
        btnInvocie.Text = "Print Invoice"
        btnInvocie.TextImageRelation = TextImageRelation.ImageBeforeText
        AddHandler btnInvocie.Click, AddressOf btnInvocie_Click
        ' 
        ' btnPreviewInvoice
        ' 
        btnPreviewInvoice.BackColor = Color.Transparent
        btnPreviewInvoice.Font = New Font("Tahoma", 9F)
        btnPreviewInvoice.ForeColor = Color.Black
        btnPreviewInvoice.Image = My.Resources.Resources.icons8_Overview_24
        btnPreviewInvoice.ImageAlign = ContentAlignment.MiddleLeft
        btnPreviewInvoice.ImageScaling = ToolStripItemImageScaling.None
        btnPreviewInvoice.ImageTransparentColor = Color.Magenta
        btnPreviewInvoice.Name = "btnPreviewInvoice"
        btnPreviewInvoice.Size = New Size(135, 63)
        btnPreviewInvoice.Text = "Preview Invoice"
        btnPreviewInvoice.TextImageRelation = TextImageRelation.ImageBeforeText
        AddHandler btnPreviewInvoice.Click, AddressOf btnPreviewInvoice_Click
        ' 
        ' btnCancelAppointment
        ' 
        btnCancelAppointment.BackColor = Color.Transparent
        btnCancelAppointment.Font = New Font("Tahoma", 9F)
        btnCancelAppointment.ForeColor = Color.Black
        btnCancelAppointment.Image = My.Resources.Resources.icons8_Cancel_24
        btnCancelAppointment.ImageAlign = ContentAlignment.MiddleLeft
        btnCancelAppointment.ImageScaling = ToolStripItemImageScaling.None
        btnCancelAppointment.ImageTransparentColor = Color.Magenta
        btnCancelAppointment.Name = "btnCancelAppointment"
        btnCancelAppointment.Size = New Size(165, 63)
        btnCancelAppointment.Text = "Cancel Appointment"
        btnCancelAppointment.TextImageRelation = TextImageRelation.ImageBeforeText
        AddHandler btnCancelAppointment.Click, AddressOf btnCancelAppointment_Click
        ' 
        ' btnCreditNote
        ' 
        btnCreditNote.BackColor = Color.Transparent
        btnCreditNote.Font = New Font("Tahoma", 9F)
        btnCreditNote.ForeColor = Color.Black
        btnCreditNote.Image = My.Resources.Resources.cancelbill24
        btnCreditNote.ImageAlign = ContentAlignment.MiddleLeft
        btnCreditNote.ImageScaling = ToolStripItemImageScaling.None
        btnCreditNote.ImageTransparentColor = Color.Magenta
        btnCreditNote.Name = "btnCreditNote"
        btnCreditNote.Size = New Size(110, 63)
        btnCreditNote.Text = "Credit Note"
        btnCreditNote.TextImageRelation = TextImageRelation.ImageBeforeText
        btnCreditNote.Visible = False
        AddHandler btnCreditNote.Click, AddressOf btnCreditNote_Click
        ' 
        ' closebutton
        ' 
        closebutton.Alignment = ToolStripItemAlignment.Right
        closebutton.BackColor = Color.Transparent
        closebutton.Font = New Font("Tahoma", 9F)
        closebutton.ForeColor = Color.Black
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = ContentAlignment.MiddleLeft
        closebutton.ImageScaling = ToolStripItemImageScaling.None
        closebutton.ImageTransparentColor = Color.Magenta
        closebutton.Name = "closebutton"
        closebutton.Size = New Size(70, 63)
        closebutton.Text = "Close"
        closebutton.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' btnKeyboard
        ' 
        btnKeyboard.Alignment = ToolStripItemAlignment.Right
        btnKeyboard.BackColor = Color.Transparent
        btnKeyboard.Font = New Font("Tahoma", 9F)
        btnKeyboard.ForeColor = Color.Black
        btnKeyboard.Image = My.Resources.Resources.Keyboard24
        btnKeyboard.ImageAlign = ContentAlignment.MiddleLeft
        btnKeyboard.ImageScaling = ToolStripItemImageScaling.None
        btnKeyboard.ImageTransparentColor = Color.Magenta
        btnKeyboard.Name = "btnKeyboard"
        btnKeyboard.Size = New Size(99, 63)
        btnKeyboard.Text = "KeyBoard"
        btnKeyboard.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(txtCustomerMobile)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(txtCustomerCode)
        GroupBox1.Controls.Add(btnFindCustomer)
        GroupBox1.Controls.Add(Button1)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(txtCusomerName)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(dtBirthDate)
        GroupBox1.Controls.Add(lblyears)
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        GroupBox1.Location = New Point(12, 74)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(600, 150)
        GroupBox1.TabIndex = 1
        GroupBox1.TabStop = False
        GroupBox1.Text = "Customer"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(15, 28)
        Label3.Name = "Label3"
        Label3.Size = New Size(46, 16)
        Label3.TabIndex = 0
        Label3.Text = "Mobile"
        ' 
        ' txtCustomerMobile
        ' 
        txtCustomerMobile.Location = New Point(125, 25)
        txtCustomerMobile.Name = "txtCustomerMobile"
        txtCustomerMobile.Size = New Size(200, 22)
        txtCustomerMobile.TabIndex = 1
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(15, 58)
        Label1.Name = "Label1"
        Label1.Size = New Size(95, 16)
        Label1.TabIndex = 2
        Label1.Text = "Customer Code"
        ' 
        ' txtCustomerCode
        ' 
        txtCustomerCode.Location = New Point(125, 55)
        txtCustomerCode.Name = "txtCustomerCode"
        txtCustomerCode.Size = New Size(200, 22)
        txtCustomerCode.TabIndex = 3
        ' 
        ' btnFindCustomer
        ' 
        btnFindCustomer.Image = My.Resources.Resources.icons8_search_16
        btnFindCustomer.Location = New Point(330, 53)
        btnFindCustomer.Name = "btnFindCustomer"
        btnFindCustomer.Size = New Size(38, 26)
        btnFindCustomer.TabIndex = 4
        btnFindCustomer.UseVisualStyleBackColor = True
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(372, 53)
        Button1.Name = "Button1"
        Button1.Size = New Size(80, 26)
        Button1.TabIndex = 5
        Button1.Text = "Clear"
        Button1.UseVisualStyleBackColor = True
        AddHandler Button1.Click, AddressOf Button1_Click
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(15, 88)
        Label2.Name = "Label2"
        Label2.Size = New Size(95, 16)
        Label2.TabIndex = 6
        Label2.Text = "Customer Name"
        ' 
        ' txtCusomerName
        ' 
        txtCusomerName.Location = New Point(125, 85)
        txtCusomerName.Name = "txtCusomerName"
        txtCusomerName.Size = New Size(460, 22)
        txtCusomerName.TabIndex = 7
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(15, 118)
        Label4.Name = "Label4"
        Label4.Size = New Size(74, 16)
        Label4.TabIndex = 8
        Label4.Text = "Birth Date"
        ' 
        ' dtBirthDate
        ' 
        dtBirthDate.Format = DateTimePickerFormat.Short
        dtBirthDate.Location = New Point(125, 115)
        dtBirthDate.Name = "dtBirthDate"
        dtBirthDate.Size = New Size(200, 22)
        dtBirthDate.TabIndex = 9
        AddHandler dtBirthDate.ValueChanged, AddressOf dtBirthDate_ValueChanged
        ' 
        ' lblyears
        ' 
        lblyears.AutoSize = True
        lblyears.Location = New Point(335, 118)
        lblyears.Name = "lblyears"
        lblyears.Size = New Size(8, 16)
        lblyears.TabIndex = 10
        lblyears.Text = ""
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(txtSalesManName)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Controls.Add(DateTimePicker2)
        GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox2.Location = New Point(620, 74)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(368, 150)
        GroupBox2.TabIndex = 2
        GroupBox2.TabStop = False
        GroupBox2.Text = "Staff / Appointment"
        ' 
        ' txtSalesManName
        ' 
        txtSalesManName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtSalesManName.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        txtSalesManName.Location = New Point(15, 25)
        txtSalesManName.Name = "txtSalesManName"
        txtSalesManName.ReadOnly = True
        txtSalesManName.Size = New Size(338, 22)
        txtSalesManName.TabIndex = 0
        txtSalesManName.TabStop = False
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(15, 62)
        Label5.Name = "Label5"
        Label5.Size = New Size(81, 16)
        Label5.TabIndex = 1
        Label5.Text = "Date / Time"
        ' 
        ' DateTimePicker2
        ' 
        DateTimePicker2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DateTimePicker2.CustomFormat = "dd/MM/yyyy  hh:mm tt"
        DateTimePicker2.Format = DateTimePickerFormat.Custom
        DateTimePicker2.Location = New Point(15, 82)
        DateTimePicker2.Name = "DateTimePicker2"
        DateTimePicker2.Size = New Size(338, 22)
        DateTimePicker2.TabIndex = 2
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(dgServices)
        GroupBox3.Controls.Add(Panel1)
        GroupBox3.Controls.Add(ToolStrip2)
        GroupBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox3.Location = New Point(12, 230)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(976, 398)
        GroupBox3.TabIndex = 3
        GroupBox3.TabStop = False
        GroupBox3.Text = "Services"
        ' 
        ' dgServices
        ' 
        dgServices.AllowUserToAddRows = False
        dgServices.BackgroundColor = Color.White
        dgServices.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgServices.Dock = DockStyle.Fill
        dgServices.Location = New Point(3, 49)
        dgServices.Name = "dgServices"
        dgServices.Size = New Size(970, 252)
        dgServices.TabIndex = 0
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(Label6)
        Panel1.Controls.Add(txtAppointmentNote)
        Panel1.Controls.Add(Label7)
        Panel1.Controls.Add(txtAmount)
        Panel1.Controls.Add(Label8)
        Panel1.Controls.Add(txtVatAmt)
        Panel1.Controls.Add(Label9)
        Panel1.Controls.Add(txtNetInvoice)
        Panel1.Dock = DockStyle.Bottom
        Panel1.Location = New Point(3, 301)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(970, 94)
        Panel1.TabIndex = 1
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(8, 9)
        Label6.Name = "Label6"
        Label6.Size = New Size(32, 16)
        Label6.TabIndex = 0
        Label6.Text = "Note"
        ' 
        ' txtAppointmentNote
        ' 
        txtAppointmentNote.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        txtAppointmentNote.Location = New Point(60, 6)
        txtAppointmentNote.Multiline = True
        txtAppointmentNote.Name = "txtAppointmentNote"
        txtAppointmentNote.ScrollBars = ScrollBars.Vertical
        txtAppointmentNote.Size = New Size(560, 80)
        txtAppointmentNote.TabIndex = 1
        ' 
        ' Label7
        ' 
        Label7.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Label7.AutoSize = True
        Label7.Location = New Point(680, 9)
        Label7.Name = "Label7"
        Label7.Size = New Size(46, 16)
        Label7.TabIndex = 2
        Label7.Text = "Amount"
        ' 
        ' txtAmount
        ' 
        txtAmount.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        txtAmount.Location = New Point(790, 6)
        txtAmount.Name = "txtAmount"
        txtAmount.ReadOnly = True
        txtAmount.Size = New Size(170, 22)
        txtAmount.TabIndex = 3
        txtAmount.TabStop = False
        txtAmount.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label8
        ' 
        Label8.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Label8.AutoSize = True
        Label8.Location = New Point(680, 37)
        Label8.Name = "Label8"
        Label8.Size = New Size(25, 16)
        Label8.TabIndex = 4
        Label8.Text = "VAT"
        ' 
        ' txtVatAmt
        ' 
        txtVatAmt.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        txtVatAmt.Location = New Point(790, 34)
        txtVatAmt.Name = "txtVatAmt"
        txtVatAmt.ReadOnly = True
        txtVatAmt.Size = New Size(170, 22)
        txtVatAmt.TabIndex = 5
        txtVatAmt.TabStop = False
        txtVatAmt.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label9
        ' 
        Label9.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Label9.AutoSize = True
        Label9.Location = New Point(680, 65)
        Label9.Name = "Label9"
        Label9.Size = New Size(81, 16)
        Label9.TabIndex = 6
        Label9.Text = "Net Invoice"
        ' 
        ' txtNetInvoice
        ' 
        txtNetInvoice.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        txtNetInvoice.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        txtNetInvoice.Location = New Point(790, 62)
        txtNetInvoice.Name = "txtNetInvoice"
        txtNetInvoice.ReadOnly = True
        txtNetInvoice.Size = New Size(170, 22)
        txtNetInvoice.TabIndex = 7
        txtNetInvoice.TabStop = False
        txtNetInvoice.TextAlign = HorizontalAlignment.Right
        ' 
        ' ToolStrip2
        ' 
        ToolStrip2.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip2.ImageScalingSize = New Size(20, 20)
        ToolStrip2.Items.AddRange(New ToolStripItem() {btnAddService, ToolStripSeparator1, btnRemoveService})
        ToolStrip2.Location = New Point(3, 18)
        ToolStrip2.Name = "ToolStrip2"
        ToolStrip2.Size = New Size(970, 31)
        ToolStrip2.TabIndex = 2
        ToolStrip2.Text = "ToolStrip2"
        ' 
        ' btnAddService
        ' 
        btnAddService.BackColor = Color.Transparent
        btnAddService.Font = New Font("Tahoma", 9F)
        btnAddService.ForeColor = Color.Black
        btnAddService.Image = My.Resources.Resources.icons8_Plus_24
        btnAddService.ImageAlign = ContentAlignment.MiddleLeft
        btnAddService.ImageScaling = ToolStripItemImageScaling.None
        btnAddService.ImageTransparentColor = Color.Magenta
        btnAddService.Name = "btnAddService"
        btnAddService.Size = New Size(120, 28)
        btnAddService.Text = "Add Service"
        btnAddService.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 31)
        ' 
        ' btnRemoveService
        ' 
        btnRemoveService.BackColor = Color.Transparent
        btnRemoveService.Font = New Font("Tahoma", 9F)
        btnRemoveService.ForeColor = Color.Black
        btnRemoveService.Image = My.Resources.Resources.icons8_Minus_24
        btnRemoveService.ImageAlign = ContentAlignment.MiddleLeft
        btnRemoveService.ImageScaling = ToolStripItemImageScaling.None
        btnRemoveService.ImageTransparentColor = Color.Magenta
        btnRemoveService.Name = "btnRemoveService"
        btnRemoveService.Size = New Size(140, 28)
        btnRemoveService.Text = "Remove Service"
        btnRemoveService.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' frmSalonNewAppointment
        ' 
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1000, 640)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(ToolStrip1)
        Font = New Font("Tahoma", 9F)
        MinimumSize = New Size(900, 560)
        Name = "frmSalonNewAppointment"
        StartPosition = FormStartPosition.CenterParent
        Text = "New Appointment"
        ToolStrip2.ResumeLayout(False)
        ToolStrip2.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        CType(dgServices, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
