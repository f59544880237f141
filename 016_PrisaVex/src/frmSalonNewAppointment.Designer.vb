Partial Class frmSalonNewAppointment

    'Creates, names and places the controls the class declares: tool strip items in their strip,
    'tab pages in the tab control, grid columns in the grid, and every other control in one
    'scrolling flow panel in declaration order.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New GroupBox()
        Me.txtCusomerName = New TextBox()
        Me.Label2 = New Label()
        Me.txtCustomerCode = New TextBox()
        Me.Label1 = New Label()
        Me.txtCustomerMobile = New TextBox()
        Me.Label3 = New Label()
        Me.dtBirthDate = New DateTimePicker()
        Me.Label4 = New Label()
        Me.GroupBox2 = New GroupBox()
        Me.Label5 = New Label()
        Me.DateTimePicker2 = New DateTimePicker()
        Me.ToolStrip1 = New ToolStrip()
        Me.closebutton = New ToolStripButton()
        Me.btnKeyboard = New ToolStripButton()
        Me.btnFindCustomer = New Button()
        Me.btnSaveAppointment = New ToolStripButton()
        Me.dgServices = New DataGridView()
        Me.GroupBox3 = New GroupBox()
        Me.Panel1 = New Panel()
        Me.txtAppointmentNote = New TextBox()
        Me.Label6 = New Label()
        Me.Button1 = New Button()
        Me.ToolStrip2 = New ToolStrip()
        Me.btnAddService = New ToolStripButton()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.btnRemoveService = New ToolStripButton()
        Me.txtVatAmt = New TextBox()
        Me.Label8 = New Label()
        Me.txtAmount = New TextBox()
        Me.Label7 = New Label()
        Me.txtNetInvoice = New TextBox()
        Me.Label9 = New Label()
        Me.btnCreateInvoice = New ToolStripButton()
        Me.lblyears = New Label()
        Me.txtSalesManName = New TextBox()
        Me.btnInvocie = New ToolStripButton()
        Me.btnPreviewInvoice = New ToolStripButton()
        Me.btnCancelAppointment = New ToolStripButton()
        Me.btnCreditNote = New ToolStripButton()
        Dim layoutPanel As New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        layoutPanel.AutoScroll = True
        layoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        layoutPanel.Name = "layoutPanel"
        Me.Controls.Add(layoutPanel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox1)
        Me.txtCusomerName.Name = "txtCusomerName"
        layoutPanel.Controls.Add(Me.txtCusomerName)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Label2"
        Me.Label2.AutoSize = True
        layoutPanel.Controls.Add(Me.Label2)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        layoutPanel.Controls.Add(Me.txtCustomerCode)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.AutoSize = True
        layoutPanel.Controls.Add(Me.Label1)
        Me.txtCustomerMobile.Name = "txtCustomerMobile"
        layoutPanel.Controls.Add(Me.txtCustomerMobile)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label3.AutoSize = True
        layoutPanel.Controls.Add(Me.Label3)
        Me.dtBirthDate.Name = "dtBirthDate"
        layoutPanel.Controls.Add(Me.dtBirthDate)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Label4"
        Me.Label4.AutoSize = True
        layoutPanel.Controls.Add(Me.Label4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox2)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Label5"
        Me.Label5.AutoSize = True
        layoutPanel.Controls.Add(Me.Label5)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        layoutPanel.Controls.Add(Me.DateTimePicker2)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ToolStrip1)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Text = "closebutton"
        Me.ToolStrip1.Items.Add(Me.closebutton)
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Text = "btnKeyboard"
        Me.ToolStrip1.Items.Add(Me.btnKeyboard)
        Me.btnFindCustomer.Name = "btnFindCustomer"
        Me.btnFindCustomer.Text = "btnFindCustomer"
        layoutPanel.Controls.Add(Me.btnFindCustomer)
        Me.btnSaveAppointment.Name = "btnSaveAppointment"
        Me.btnSaveAppointment.Text = "btnSaveAppointment"
        Me.ToolStrip1.Items.Add(Me.btnSaveAppointment)
        Me.dgServices.Name = "dgServices"
        Me.dgServices.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.dgServices)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Text = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.Panel1)
        Me.txtAppointmentNote.Name = "txtAppointmentNote"
        layoutPanel.Controls.Add(Me.txtAppointmentNote)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label6.AutoSize = True
        layoutPanel.Controls.Add(Me.Label6)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        layoutPanel.Controls.Add(Me.Button1)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ToolStrip2)
        Me.btnAddService.Name = "btnAddService"
        Me.btnAddService.Text = "btnAddService"
        Me.ToolStrip2.Items.Add(Me.btnAddService)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStrip2.Items.Add(Me.ToolStripSeparator1)
        Me.btnRemoveService.Name = "btnRemoveService"
        Me.btnRemoveService.Text = "btnRemoveService"
        Me.ToolStrip2.Items.Add(Me.btnRemoveService)
        Me.txtVatAmt.Name = "txtVatAmt"
        layoutPanel.Controls.Add(Me.txtVatAmt)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Label8"
        Me.Label8.AutoSize = True
        layoutPanel.Controls.Add(Me.Label8)
        Me.txtAmount.Name = "txtAmount"
        layoutPanel.Controls.Add(Me.txtAmount)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Label7"
        Me.Label7.AutoSize = True
        layoutPanel.Controls.Add(Me.Label7)
        Me.txtNetInvoice.Name = "txtNetInvoice"
        layoutPanel.Controls.Add(Me.txtNetInvoice)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Label9"
        Me.Label9.AutoSize = True
        layoutPanel.Controls.Add(Me.Label9)
        Me.btnCreateInvoice.Name = "btnCreateInvoice"
        Me.btnCreateInvoice.Text = "btnCreateInvoice"
        Me.ToolStrip2.Items.Add(Me.btnCreateInvoice)
        Me.lblyears.Name = "lblyears"
        Me.lblyears.Text = "lblyears"
        Me.lblyears.AutoSize = True
        layoutPanel.Controls.Add(Me.lblyears)
        Me.txtSalesManName.Name = "txtSalesManName"
        layoutPanel.Controls.Add(Me.txtSalesManName)
        Me.btnInvocie.Name = "btnInvocie"
        Me.btnInvocie.Text = "btnInvocie"
        Me.ToolStrip2.Items.Add(Me.btnInvocie)
        Me.btnPreviewInvoice.Name = "btnPreviewInvoice"
        Me.btnPreviewInvoice.Text = "btnPreviewInvoice"
        Me.ToolStrip2.Items.Add(Me.btnPreviewInvoice)
        Me.btnCancelAppointment.Name = "btnCancelAppointment"
        Me.btnCancelAppointment.Text = "btnCancelAppointment"
        Me.ToolStrip2.Items.Add(Me.btnCancelAppointment)
        Me.btnCreditNote.Name = "btnCreditNote"
        Me.btnCreditNote.Text = "btnCreditNote"
        Me.ToolStrip2.Items.Add(Me.btnCreditNote)
        Me.ClientSize = New System.Drawing.Size(1000, 650)
        Me.Name = "frmSalonNewAppointment"
        Me.Text = "New Appointment"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
