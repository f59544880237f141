<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeliveryCustomerDialog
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
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNewCustomer = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyboard = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CustomerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MobileSearchPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbLoyalty = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFullAdress = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBlock = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRoad = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtBuilding = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFlat = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbCountry = New System.Windows.Forms.ComboBox()
        Me.lblPostalCode = New System.Windows.Forms.Label()
        Me.txtPostalCode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbCity = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.Panel()
        Me.FooterPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDelivery = New System.Windows.Forms.Button()
        Me.MainLayout.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.CustomerLayout.SuspendLayout()
        Me.MobileSearchPanel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.MainLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.MainLayout.Controls.Add(Me.GroupBox2, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.MainLayout.Size = New System.Drawing.Size(675, 536)
        Me.MainLayout.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewCustomer, Me.btnKeyboard, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(9, 10)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(657, 55)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "Actions"
        '
        'btnNewCustomer
        '
        Me.btnNewCustomer.AutoSize = False
        Me.btnNewCustomer.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNewCustomer.Image = My.Resources.Resources._New
        Me.btnNewCustomer.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNewCustomer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewCustomer.Name = "btnNewCustomer"
        Me.btnNewCustomer.Size = New System.Drawing.Size(172, 60)
        Me.btnNewCustomer.Text = "New Customer"
        '
        'btnKeyboard
        '
        Me.btnKeyboard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyboard.AutoSize = False
        Me.btnKeyboard.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Size = New System.Drawing.Size(132, 60)
        Me.btnKeyboard.Text = "Keyboard"
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.AutoSize = False
        Me.closebutton.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(104, 60)
        Me.closebutton.Text = "Close"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CustomerLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 67)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(9, 11, 9, 10)
        Me.GroupBox1.Size = New System.Drawing.Size(653, 397)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer Information"
        '
        'CustomerLayout
        '
        Me.CustomerLayout.ColumnCount = 4
        Me.CustomerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.CustomerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CustomerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.CustomerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CustomerLayout.Controls.Add(Me.Label1, 0, 0)
        Me.CustomerLayout.Controls.Add(Me.MobileSearchPanel, 1, 0)
        Me.CustomerLayout.Controls.Add(Me.Label2, 2, 0)
        Me.CustomerLayout.Controls.Add(Me.txtName, 3, 0)
        Me.CustomerLayout.Controls.Add(Me.Label11, 0, 1)
        Me.CustomerLayout.Controls.Add(Me.cmbLoyalty, 1, 1)
        Me.CustomerLayout.Controls.Add(Me.Label3, 0, 2)
        Me.CustomerLayout.Controls.Add(Me.cmbFullAdress, 1, 2)
        Me.CustomerLayout.Controls.Add(Me.Label4, 0, 3)
        Me.CustomerLayout.Controls.Add(Me.txtBlock, 1, 3)
        Me.CustomerLayout.Controls.Add(Me.Label5, 2, 3)
        Me.CustomerLayout.Controls.Add(Me.txtRoad, 3, 3)
        Me.CustomerLayout.Controls.Add(Me.Label6, 0, 4)
        Me.CustomerLayout.Controls.Add(Me.txtBuilding, 1, 4)
        Me.CustomerLayout.Controls.Add(Me.Label7, 2, 4)
        Me.CustomerLayout.Controls.Add(Me.txtFlat, 3, 4)
        Me.CustomerLayout.Controls.Add(Me.Label10, 0, 5)
        Me.CustomerLayout.Controls.Add(Me.cmbCountry, 1, 5)
        Me.CustomerLayout.Controls.Add(Me.lblPostalCode, 2, 5)
        Me.CustomerLayout.Controls.Add(Me.txtPostalCode, 3, 5)
        Me.CustomerLayout.Controls.Add(Me.Label8, 0, 6)
        Me.CustomerLayout.Controls.Add(Me.cmbCity, 1, 6)
        Me.CustomerLayout.Controls.Add(Me.Label9, 0, 7)
        Me.CustomerLayout.Controls.Add(Me.txtNote, 1, 7)
        Me.CustomerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomerLayout.Location = New System.Drawing.Point(9, 29)
        Me.CustomerLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.CustomerLayout.Name = "CustomerLayout"
        Me.CustomerLayout.RowCount = 8
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.CustomerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CustomerLayout.Size = New System.Drawing.Size(635, 358)
        Me.CustomerLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 41)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mobile"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MobileSearchPanel
        '
        Me.MobileSearchPanel.ColumnCount = 2
        Me.MobileSearchPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MobileSearchPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.MobileSearchPanel.Controls.Add(Me.txtMobile, 0, 0)
        Me.MobileSearchPanel.Controls.Add(Me.btnFind, 1, 0)
        Me.MobileSearchPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MobileSearchPanel.Location = New System.Drawing.Point(84, 0)
        Me.MobileSearchPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MobileSearchPanel.Name = "MobileSearchPanel"
        Me.MobileSearchPanel.RowCount = 1
        Me.MobileSearchPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MobileSearchPanel.Size = New System.Drawing.Size(241, 41)
        Me.MobileSearchPanel.TabIndex = 0
        '
        'txtMobile
        '
        Me.txtMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.txtMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMobile.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtMobile.Location = New System.Drawing.Point(3, 6)
        Me.txtMobile.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtMobile.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(157, 29)
        Me.txtMobile.TabIndex = 0
        '
        'btnFind
        '
        Me.btnFind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFind.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnFind.Image = My.Resources.Resources.filefind
        Me.btnFind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFind.Location = New System.Drawing.Point(166, 4)
        Me.btnFind.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(72, 33)
        Me.btnFind.TabIndex = 1
        Me.btnFind.Text = "Find"
        Me.btnFind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(327, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 41)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtName.Location = New System.Drawing.Point(397, 6)
        Me.txtName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtName.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(235, 29)
        Me.txtName.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoEllipsis = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(2, 41)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 41)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Loyalty"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbLoyalty
        '
        Me.CustomerLayout.SetColumnSpan(Me.cmbLoyalty, 3)
        Me.cmbLoyalty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbLoyalty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoyalty.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmbLoyalty.FormattingEnabled = True
        Me.cmbLoyalty.IntegralHeight = False
        Me.cmbLoyalty.ItemHeight = 21
        Me.cmbLoyalty.Location = New System.Drawing.Point(87, 47)
        Me.cmbLoyalty.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.cmbLoyalty.Name = "cmbLoyalty"
        Me.cmbLoyalty.Size = New System.Drawing.Size(545, 29)
        Me.cmbLoyalty.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(2, 82)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 41)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Address"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbFullAdress
        '
        Me.CustomerLayout.SetColumnSpan(Me.cmbFullAdress, 3)
        Me.cmbFullAdress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbFullAdress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFullAdress.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmbFullAdress.FormattingEnabled = True
        Me.cmbFullAdress.IntegralHeight = False
        Me.cmbFullAdress.ItemHeight = 21
        Me.cmbFullAdress.Location = New System.Drawing.Point(87, 88)
        Me.cmbFullAdress.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.cmbFullAdress.Name = "cmbFullAdress"
        Me.cmbFullAdress.Size = New System.Drawing.Size(545, 29)
        Me.cmbFullAdress.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(2, 123)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 41)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Block"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBlock
        '
        Me.txtBlock.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.txtBlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBlock.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtBlock.Location = New System.Drawing.Point(87, 129)
        Me.txtBlock.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtBlock.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtBlock.Name = "txtBlock"
        Me.txtBlock.Size = New System.Drawing.Size(235, 29)
        Me.txtBlock.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoEllipsis = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(327, 123)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 41)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Road"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRoad
        '
        Me.txtRoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRoad.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtRoad.Location = New System.Drawing.Point(397, 129)
        Me.txtRoad.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtRoad.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtRoad.Name = "txtRoad"
        Me.txtRoad.Size = New System.Drawing.Size(235, 29)
        Me.txtRoad.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(2, 164)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 41)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Building"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBuilding
        '
        Me.txtBuilding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBuilding.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtBuilding.Location = New System.Drawing.Point(87, 170)
        Me.txtBuilding.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtBuilding.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtBuilding.Name = "txtBuilding"
        Me.txtBuilding.Size = New System.Drawing.Size(235, 29)
        Me.txtBuilding.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoEllipsis = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(327, 164)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 41)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Flat"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFlat
        '
        Me.txtFlat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFlat.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtFlat.Location = New System.Drawing.Point(397, 170)
        Me.txtFlat.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtFlat.MinimumSize = New System.Drawing.Size(4, 38)
        Me.txtFlat.Name = "txtFlat"
        Me.txtFlat.Size = New System.Drawing.Size(235, 29)
        Me.txtFlat.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoEllipsis = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(2, 205)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 41)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Country"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCountry
        '
        Me.cmbCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCountry.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmbCountry.FormattingEnabled = True
        Me.cmbCountry.IntegralHeight = False
        Me.cmbCountry.ItemHeight = 21
        Me.cmbCountry.Location = New System.Drawing.Point(87, 211)
        Me.cmbCountry.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(235, 29)
        Me.cmbCountry.TabIndex = 8
        '
        'lblPostalCode
        '
        Me.lblPostalCode.AutoEllipsis = True
        Me.lblPostalCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPostalCode.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblPostalCode.Location = New System.Drawing.Point(328, 205)
        Me.lblPostalCode.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.Size = New System.Drawing.Size(65, 41)
        Me.lblPostalCode.TabIndex = 21
        Me.lblPostalCode.Text = "Postal Code"
        Me.lblPostalCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostalCode
        '
        Me.txtPostalCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPostalCode.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtPostalCode.Location = New System.Drawing.Point(398, 211)
        Me.txtPostalCode.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtPostalCode.MaxLength = 5
        Me.txtPostalCode.Name = "txtPostalCode"
        Me.txtPostalCode.Size = New System.Drawing.Size(234, 29)
        Me.txtPostalCode.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoEllipsis = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(2, 246)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 41)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "City"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCity
        '
        Me.cmbCity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbCity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CustomerLayout.SetColumnSpan(Me.cmbCity, 3)
        Me.cmbCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCity.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmbCity.FormattingEnabled = True
        Me.cmbCity.IntegralHeight = False
        Me.cmbCity.ItemHeight = 21
        Me.cmbCity.Location = New System.Drawing.Point(87, 252)
        Me.cmbCity.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.cmbCity.Name = "cmbCity"
        Me.cmbCity.Size = New System.Drawing.Size(545, 29)
        Me.cmbCity.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoEllipsis = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(2, 287)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 71)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Note"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNote
        '
        Me.CustomerLayout.SetColumnSpan(Me.txtNote, 3)
        Me.txtNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNote.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txtNote.Location = New System.Drawing.Point(87, 293)
        Me.txtNote.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNote.Size = New System.Drawing.Size(545, 62)
        Me.txtNote.TabIndex = 11
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.FooterPanel)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(11, 468)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(653, 56)
        Me.GroupBox2.TabIndex = 2
        '
        'FooterPanel
        '
        Me.FooterPanel.Controls.Add(Me.btnDelivery)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FooterPanel.Location = New System.Drawing.Point(6, 6)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(2)
        Me.FooterPanel.Name = "FooterPanel"
        Me.FooterPanel.Size = New System.Drawing.Size(641, 44)
        Me.FooterPanel.TabIndex = 0
        Me.FooterPanel.WrapContents = False
        '
        'btnDelivery
        '
        Me.btnDelivery.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnDelivery.FlatAppearance.BorderSize = 0
        Me.btnDelivery.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelivery.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnDelivery.ForeColor = System.Drawing.Color.White
        Me.btnDelivery.Location = New System.Drawing.Point(524, 0)
        Me.btnDelivery.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnDelivery.Name = "btnDelivery"
        Me.btnDelivery.Size = New System.Drawing.Size(114, 34)
        Me.btnDelivery.TabIndex = 0
        Me.btnDelivery.Text = "Save"
        Me.btnDelivery.UseVisualStyleBackColor = False
        '
        'DeliveryCustomerDialog
        '
        Me.AcceptButton = Me.btnDelivery
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 536)
        Me.Controls.Add(Me.MainLayout)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(589, 462)
        Me.Name = "DeliveryCustomerDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Delivery Customer"
        Me.MainLayout.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.CustomerLayout.ResumeLayout(False)
        Me.CustomerLayout.PerformLayout()
        Me.MobileSearchPanel.ResumeLayout(False)
        Me.MobileSearchPanel.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents CustomerLayout As TableLayoutPanel
    Friend WithEvents MobileSearchPanel As TableLayoutPanel
    Friend WithEvents FooterPanel As FlowLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtMobile As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents cmbLoyalty As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbFullAdress As ComboBox
    Friend WithEvents txtRoad As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtBlock As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtBuilding As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtFlat As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents cmbCity As ComboBox
    Friend WithEvents GroupBox2 As Panel
    Friend WithEvents btnDelivery As Button
    Friend WithEvents txtNote As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnFind As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents cmbCountry As ComboBox
    Friend WithEvents lblPostalCode As Label
    Friend WithEvents txtPostalCode As TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnNewCustomer As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btnKeyboard As ToolStripButton
End Class
