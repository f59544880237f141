<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSalonAppointments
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
        Me.dtDate = New System.Windows.Forms.DateTimePicker()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyboard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnStaffSummary = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlCanceled = New System.Windows.Forms.Panel()
        Me.lblcancel = New System.Windows.Forms.Label()
        Me.lblcancledCount = New System.Windows.Forms.Label()
        Me.pnlInvoiceCard = New System.Windows.Forms.Panel()
        Me.lblInvoice = New System.Windows.Forms.Label()
        Me.lblInvoiceCount = New System.Windows.Forms.Label()
        Me.pnlAppCard = New System.Windows.Forms.Panel()
        Me.lblAppointment = New System.Windows.Forms.Label()
        Me.lblAppointmentCount = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlCanceled.SuspendLayout()
        Me.pnlInvoiceCard.SuspendLayout()
        Me.pnlAppCard.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtDate
        '
        Me.dtDate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.dtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDate.Location = New System.Drawing.Point(180, 16)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(494, 36)
        Me.dtDate.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.closebutton, Me.btnKeyboard, Me.ToolStripButton1, Me.btnStaffSummary})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 2, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1067, 66)
        Me.ToolStrip1.TabIndex = 61
        Me.ToolStrip1.Text = "ToolStrip1"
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
        Me.closebutton.Size = New System.Drawing.Size(70, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnKeyboard
        '
        Me.btnKeyboard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyboard.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyboard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnKeyboard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnKeyboard.ForeColor = System.Drawing.Color.Black
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKeyboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Size = New System.Drawing.Size(99, 63)
        Me.btnKeyboard.Text = "KeyBoard"
        Me.btnKeyboard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.btnKeyboard.Click, AddressOf Me.btnKeyboard_Click_1
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.Printer
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(137, 63)
        Me.ToolStripButton1.Text = "Daily Summary"
        AddHandler Me.ToolStripButton1.Click, AddressOf Me.ToolStripButton1_Click_1
        '
        'btnStaffSummary
        '
        Me.btnStaffSummary.Image = My.Resources.Resources.Printer
        Me.btnStaffSummary.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStaffSummary.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStaffSummary.Name = "btnStaffSummary"
        Me.btnStaffSummary.Size = New System.Drawing.Size(117, 63)
        Me.btnStaffSummary.Text = "Staff Report"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 134)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1067, 481)
        Me.Panel1.TabIndex = 62
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlCanceled)
        Me.Panel2.Controls.Add(Me.pnlInvoiceCard)
        Me.Panel2.Controls.Add(Me.pnlAppCard)
        Me.Panel2.Controls.Add(Me.dtDate)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 66)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1067, 68)
        Me.Panel2.TabIndex = 63
        '
        'pnlCanceled
        '
        Me.pnlCanceled.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCanceled.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlCanceled.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCanceled.Controls.Add(Me.lblcancel)
        Me.pnlCanceled.Controls.Add(Me.lblcancledCount)
        Me.pnlCanceled.Location = New System.Drawing.Point(917, 1)
        Me.pnlCanceled.Name = "pnlCanceled"
        Me.pnlCanceled.Size = New System.Drawing.Size(113, 64)
        Me.pnlCanceled.TabIndex = 3
        '
        'lblcancel
        '
        Me.lblcancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcancel.Location = New System.Drawing.Point(0, 0)
        Me.lblcancel.Name = "lblcancel"
        Me.lblcancel.Size = New System.Drawing.Size(111, 25)
        Me.lblcancel.TabIndex = 0
        Me.lblcancel.Text = "Canceled"
        Me.lblcancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblcancledCount
        '
        Me.lblcancledCount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblcancledCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblcancledCount.Location = New System.Drawing.Point(0, 25)
        Me.lblcancledCount.Name = "lblcancledCount"
        Me.lblcancledCount.Size = New System.Drawing.Size(111, 37)
        Me.lblcancledCount.TabIndex = 1
        Me.lblcancledCount.Text = "0"
        Me.lblcancledCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlInvoiceCard
        '
        Me.pnlInvoiceCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlInvoiceCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlInvoiceCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInvoiceCard.Controls.Add(Me.lblInvoice)
        Me.pnlInvoiceCard.Controls.Add(Me.lblInvoiceCount)
        Me.pnlInvoiceCard.Location = New System.Drawing.Point(798, 1)
        Me.pnlInvoiceCard.Name = "pnlInvoiceCard"
        Me.pnlInvoiceCard.Size = New System.Drawing.Size(113, 64)
        Me.pnlInvoiceCard.TabIndex = 2
        '
        'lblInvoice
        '
        Me.lblInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInvoice.Location = New System.Drawing.Point(0, 0)
        Me.lblInvoice.Name = "lblInvoice"
        Me.lblInvoice.Size = New System.Drawing.Size(111, 25)
        Me.lblInvoice.TabIndex = 0
        Me.lblInvoice.Text = "Invoices"
        Me.lblInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInvoiceCount
        '
        Me.lblInvoiceCount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInvoiceCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceCount.Location = New System.Drawing.Point(0, 25)
        Me.lblInvoiceCount.Name = "lblInvoiceCount"
        Me.lblInvoiceCount.Size = New System.Drawing.Size(111, 37)
        Me.lblInvoiceCount.TabIndex = 1
        Me.lblInvoiceCount.Text = "0"
        Me.lblInvoiceCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAppCard
        '
        Me.pnlAppCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAppCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlAppCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAppCard.Controls.Add(Me.lblAppointment)
        Me.pnlAppCard.Controls.Add(Me.lblAppointmentCount)
        Me.pnlAppCard.Location = New System.Drawing.Point(680, 1)
        Me.pnlAppCard.Name = "pnlAppCard"
        Me.pnlAppCard.Size = New System.Drawing.Size(113, 64)
        Me.pnlAppCard.TabIndex = 1
        '
        'lblAppointment
        '
        Me.lblAppointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAppointment.Location = New System.Drawing.Point(0, 0)
        Me.lblAppointment.Name = "lblAppointment"
        Me.lblAppointment.Size = New System.Drawing.Size(111, 25)
        Me.lblAppointment.TabIndex = 0
        Me.lblAppointment.Text = "Appointments"
        Me.lblAppointment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAppointmentCount
        '
        Me.lblAppointmentCount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblAppointmentCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblAppointmentCount.Location = New System.Drawing.Point(0, 25)
        Me.lblAppointmentCount.Name = "lblAppointmentCount"
        Me.lblAppointmentCount.Size = New System.Drawing.Size(111, 37)
        Me.lblAppointmentCount.TabIndex = 1
        Me.lblAppointmentCount.Text = "0"
        Me.lblAppointmentCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSalonAppointments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1067, 615)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmSalonAppointments"
        Me.Text = "Appointment System"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlCanceled.ResumeLayout(False)
        Me.pnlInvoiceCard.ResumeLayout(False)
        Me.pnlAppCard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtDate As DateTimePicker
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btnKeyboard As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents pnlAppCard As Panel
    Friend WithEvents lblAppointmentCount As Label
    Friend WithEvents lblAppointment As Label
    Friend WithEvents pnlInvoiceCard As Panel
    Friend WithEvents lblInvoice As Label
    Friend WithEvents lblInvoiceCount As Label
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents pnlCanceled As Panel
    Friend WithEvents lblcancel As Label
    Friend WithEvents lblcancledCount As Label
    Friend WithEvents btnStaffSummary As ToolStripButton
End Class
