<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemMasterExpireItems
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
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyBoard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblConvertItemTypeTo = New System.Windows.Forms.ToolStripLabel()
        Me.cmbItemTypes = New System.Windows.Forms.ToolStripComboBox()
        Me.btnDeleteItemMaster = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLongDescription = New System.Windows.Forms.TextBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.cmbTaxHeader = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.btn_reset = New System.Windows.Forms.Button()
        Me.btn_Browse = New System.Windows.Forms.Button()
        Me.itemPicture = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.projectPictureLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCategory = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_group_name = New System.Windows.Forms.TextBox()
        Me.txt_group_code = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.projectDetailsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSuppliers = New System.Windows.Forms.LinkLabel()
        Me.txtSUpplierCode = New System.Windows.Forms.TextBox()
        Me.txtSupplierName = New System.Windows.Forms.TextBox()
        Me.btnFindSupplier = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtReorderLevel = New System.Windows.Forms.TextBox()
        Me.txtOnHand = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.projectStatusLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.chkOpenPrice = New System.Windows.Forms.CheckBox()
        Me.UsrItemMasterPriceList1 = New PrisaVex.usrItemMasterPriceList()
        Me.projectLayoutRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.projectBodyLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.projectSideLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.itemPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.projectPictureLayout.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.projectDetailsLayout.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.projectStatusLayout.SuspendLayout()
        Me.projectLayoutRoot.SuspendLayout()
        Me.projectBodyLayout.SuspendLayout()
        Me.projectSideLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Expiry item editor actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.closebutton, Me.btnKeyBoard, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.lblConvertItemTypeTo, Me.cmbItemTypes, Me.btnDeleteItemMaster})
        Me.ToolStrip1.Location = New System.Drawing.Point(10, 7)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 7)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(988, 38)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save item"
        Me.btnSave.AutoSize = False
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnSave.Size = New System.Drawing.Size(96, 38)
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save item"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close item editor"
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.AutoSize = False
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.closebutton.Size = New System.Drawing.Size(96, 38)
        Me.closebutton.Text = "Close"
        Me.closebutton.ToolTipText = "Close item editor"
        '
        'btnKeyBoard
        '
        Me.btnKeyBoard.AccessibleName = "Open on-screen keyboard"
        Me.btnKeyBoard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyBoard.AutoSize = False
        Me.btnKeyBoard.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyBoard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnKeyBoard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnKeyBoard.ForeColor = System.Drawing.Color.Black
        Me.btnKeyBoard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyBoard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnKeyBoard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyBoard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyBoard.Name = "btnKeyBoard"
        Me.btnKeyBoard.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnKeyBoard.Size = New System.Drawing.Size(96, 38)
        Me.btnKeyBoard.Text = "Keyboard"
        Me.btnKeyBoard.ToolTipText = "Open on-screen keyboard"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'lblConvertItemTypeTo
        '
        Me.lblConvertItemTypeTo.Margin = New System.Windows.Forms.Padding(16, 0, 4, 0)
        Me.lblConvertItemTypeTo.Name = "lblConvertItemTypeTo"
        Me.lblConvertItemTypeTo.Size = New System.Drawing.Size(98, 30)
        Me.lblConvertItemTypeTo.Text = "Convert Item To :"
        '
        'cmbItemTypes
        '
        Me.cmbItemTypes.AutoSize = False
        Me.cmbItemTypes.Name = "cmbItemTypes"
        Me.cmbItemTypes.Size = New System.Drawing.Size(168, 23)
        Me.cmbItemTypes.ToolTipText = "Convert item type"
        '
        'btnDeleteItemMaster
        '
        Me.btnDeleteItemMaster.AccessibleName = "Delete item"
        Me.btnDeleteItemMaster.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDeleteItemMaster.AutoSize = False
        Me.btnDeleteItemMaster.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteItemMaster.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDeleteItemMaster.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnDeleteItemMaster.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.btnDeleteItemMaster.Image = My.Resources.Resources.Delete
        Me.btnDeleteItemMaster.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteItemMaster.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDeleteItemMaster.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteItemMaster.Name = "btnDeleteItemMaster"
        Me.btnDeleteItemMaster.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnDeleteItemMaster.Size = New System.Drawing.Size(96, 38)
        Me.btnDeleteItemMaster.Text = "Delete"
        Me.btnDeleteItemMaster.ToolTipText = "Delete item"
        '
        'Label1
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 26)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Item Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtItemCode
        '
        Me.txtItemCode.AccessibleName = "Item code"
        Me.projectDetailsLayout.SetColumnSpan(Me.txtItemCode, 3)
        Me.txtItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemCode.Location = New System.Drawing.Point(118, 13)
        Me.txtItemCode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(151, 23)
        Me.txtItemCode.TabIndex = 0
        '
        'Label2
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 26)
        Me.Label2.TabIndex = 59
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.AccessibleName = "Item name"
        Me.projectDetailsLayout.SetColumnSpan(Me.txtName, 10)
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName.Location = New System.Drawing.Point(118, 45)
        Me.txtName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(529, 23)
        Me.txtName.TabIndex = 2
        '
        'Label3
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(12, 77)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 44)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Long Description"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLongDescription
        '
        Me.txtLongDescription.AccessibleName = "Long description"
        Me.projectDetailsLayout.SetColumnSpan(Me.txtLongDescription, 10)
        Me.txtLongDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLongDescription.Location = New System.Drawing.Point(118, 77)
        Me.txtLongDescription.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtLongDescription.Multiline = True
        Me.txtLongDescription.Name = "txtLongDescription"
        Me.txtLongDescription.Size = New System.Drawing.Size(529, 44)
        Me.txtLongDescription.TabIndex = 3
        '
        'LinkLabel2
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.LinkLabel2, 2)
        Me.LinkLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel2.Location = New System.Drawing.Point(12, 161)
        Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(98, 28)
        Me.LinkLabel2.TabIndex = 62
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Tax Category"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTaxHeader
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.cmbTaxHeader, 10)
        Me.cmbTaxHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxHeader.FormattingEnabled = True
        Me.cmbTaxHeader.Location = New System.Drawing.Point(118, 161)
        Me.cmbTaxHeader.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmbTaxHeader.Name = "cmbTaxHeader"
        Me.cmbTaxHeader.Size = New System.Drawing.Size(529, 23)
        Me.cmbTaxHeader.TabIndex = 6
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AccessibleName = "View large item image"
        Me.projectPictureLayout.SetColumnSpan(Me.LinkLabel1, 2)
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(12, 13)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(258, 18)
        Me.LinkLabel1.TabIndex = 156
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Click To View Large Image"
        '
        'btn_reset
        '
        Me.btn_reset.AccessibleName = "Reset item image"
        Me.btn_reset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_reset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_reset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_reset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btn_reset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_reset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn_reset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_reset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_reset.Location = New System.Drawing.Point(202, 88)
        Me.btn_reset.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_reset.MinimumSize = New System.Drawing.Size(64, 28)
        Me.btn_reset.Name = "btn_reset"
        Me.btn_reset.Size = New System.Drawing.Size(68, 28)
        Me.btn_reset.TabIndex = 1
        Me.btn_reset.Text = "Reset"
        Me.btn_reset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_reset.UseVisualStyleBackColor = True
        '
        'btn_Browse
        '
        Me.btn_Browse.AccessibleName = "Browse item image"
        Me.btn_Browse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Browse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_Browse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Browse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btn_Browse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_Browse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn_Browse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_Browse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Browse.Location = New System.Drawing.Point(202, 37)
        Me.btn_Browse.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btn_Browse.MinimumSize = New System.Drawing.Size(64, 28)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(68, 45)
        Me.btn_Browse.TabIndex = 0
        Me.btn_Browse.Text = "Browse"
        Me.btn_Browse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_Browse.UseVisualStyleBackColor = True
        '
        'itemPicture
        '
        Me.itemPicture.AccessibleName = "Item picture"
        Me.itemPicture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.itemPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemPicture.Location = New System.Drawing.Point(12, 37)
        Me.itemPicture.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.itemPicture.Name = "itemPicture"
        Me.projectPictureLayout.SetRowSpan(Me.itemPicture, 2)
        Me.itemPicture.Size = New System.Drawing.Size(182, 79)
        Me.itemPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.itemPicture.TabIndex = 153
        Me.itemPicture.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.projectPictureLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox1.Size = New System.Drawing.Size(298, 159)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Picture"
        '
        'projectPictureLayout
        '
        Me.projectPictureLayout.ColumnCount = 2
        Me.projectPictureLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectPictureLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.projectPictureLayout.Controls.Add(Me.LinkLabel1, 0, 0)
        Me.projectPictureLayout.Controls.Add(Me.itemPicture, 0, 1)
        Me.projectPictureLayout.Controls.Add(Me.btn_Browse, 1, 1)
        Me.projectPictureLayout.Controls.Add(Me.btn_reset, 1, 2)
        Me.projectPictureLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectPictureLayout.Location = New System.Drawing.Point(8, 24)
        Me.projectPictureLayout.Name = "projectPictureLayout"
        Me.projectPictureLayout.Padding = New System.Windows.Forms.Padding(8, 10, 8, 8)
        Me.projectPictureLayout.RowCount = 3
        Me.projectPictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.projectPictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectPictureLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectPictureLayout.Size = New System.Drawing.Size(282, 127)
        Me.projectPictureLayout.TabIndex = 157
        '
        'btnCategory
        '
        Me.btnCategory.AccessibleName = "Browse item category"
        Me.projectDetailsLayout.SetColumnSpan(Me.btnCategory, 2)
        Me.btnCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategory.Image = My.Resources.Resources.icons8_search_16
        Me.btnCategory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCategory.Location = New System.Drawing.Point(542, 127)
        Me.btnCategory.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCategory.MinimumSize = New System.Drawing.Size(75, 28)
        Me.btnCategory.Name = "btnCategory"
        Me.btnCategory.Size = New System.Drawing.Size(105, 28)
        Me.btnCategory.TabIndex = 5
        Me.btnCategory.Text = "Category"
        Me.btnCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCategory.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(12, 127)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 28)
        Me.Label4.TabIndex = 160
        Me.Label4.Text = "Category"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_group_name
        '
        Me.txt_group_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.projectDetailsLayout.SetColumnSpan(Me.txt_group_name, 6)
        Me.txt_group_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_group_name.Location = New System.Drawing.Point(224, 127)
        Me.txt_group_name.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_group_name.Name = "txt_group_name"
        Me.txt_group_name.ReadOnly = True
        Me.txt_group_name.Size = New System.Drawing.Size(310, 23)
        Me.txt_group_name.TabIndex = 159
        Me.txt_group_name.TabStop = False
        '
        'txt_group_code
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.txt_group_code, 2)
        Me.txt_group_code.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_group_code.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_group_code.Location = New System.Drawing.Point(118, 127)
        Me.txt_group_code.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txt_group_code.Name = "txt_group_code"
        Me.txt_group_code.Size = New System.Drawing.Size(98, 21)
        Me.txt_group_code.TabIndex = 4
        Me.txt_group_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleName = "Nahra code"
        Me.projectDetailsLayout.SetColumnSpan(Me.TextBox1, 5)
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(383, 13)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(264, 23)
        Me.TextBox1.TabIndex = 1
        '
        'Label5
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.Label5, 2)
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(277, 13)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 26)
        Me.Label5.TabIndex = 162
        Me.Label5.Text = "Nahra Code"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.projectDetailsLayout)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0, 0, 9, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox2.Size = New System.Drawing.Size(675, 278)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Item details"
        '
        'projectDetailsLayout
        '
        Me.projectDetailsLayout.ColumnCount = 12
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.projectDetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.projectDetailsLayout.Controls.Add(Me.Label1, 0, 0)
        Me.projectDetailsLayout.Controls.Add(Me.txtItemCode, 2, 0)
        Me.projectDetailsLayout.Controls.Add(Me.Label5, 5, 0)
        Me.projectDetailsLayout.Controls.Add(Me.TextBox1, 7, 0)
        Me.projectDetailsLayout.Controls.Add(Me.Label2, 0, 1)
        Me.projectDetailsLayout.Controls.Add(Me.txtName, 2, 1)
        Me.projectDetailsLayout.Controls.Add(Me.Label3, 0, 2)
        Me.projectDetailsLayout.Controls.Add(Me.txtLongDescription, 2, 2)
        Me.projectDetailsLayout.Controls.Add(Me.Label4, 0, 3)
        Me.projectDetailsLayout.Controls.Add(Me.txt_group_code, 2, 3)
        Me.projectDetailsLayout.Controls.Add(Me.txt_group_name, 4, 3)
        Me.projectDetailsLayout.Controls.Add(Me.btnCategory, 10, 3)
        Me.projectDetailsLayout.Controls.Add(Me.LinkLabel2, 0, 4)
        Me.projectDetailsLayout.Controls.Add(Me.cmbTaxHeader, 2, 4)
        Me.projectDetailsLayout.Controls.Add(Me.lblSuppliers, 0, 5)
        Me.projectDetailsLayout.Controls.Add(Me.txtSUpplierCode, 2, 5)
        Me.projectDetailsLayout.Controls.Add(Me.txtSupplierName, 4, 5)
        Me.projectDetailsLayout.Controls.Add(Me.btnFindSupplier, 10, 5)
        Me.projectDetailsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectDetailsLayout.Location = New System.Drawing.Point(8, 24)
        Me.projectDetailsLayout.Name = "projectDetailsLayout"
        Me.projectDetailsLayout.Padding = New System.Windows.Forms.Padding(8, 10, 8, 8)
        Me.projectDetailsLayout.RowCount = 6
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectDetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectDetailsLayout.Size = New System.Drawing.Size(659, 246)
        Me.projectDetailsLayout.TabIndex = 167
        '
        'lblSuppliers
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.lblSuppliers, 2)
        Me.lblSuppliers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSuppliers.Location = New System.Drawing.Point(12, 195)
        Me.lblSuppliers.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lblSuppliers.Name = "lblSuppliers"
        Me.lblSuppliers.Size = New System.Drawing.Size(98, 40)
        Me.lblSuppliers.TabIndex = 164
        Me.lblSuppliers.TabStop = True
        Me.lblSuppliers.Text = "Supplier"
        Me.lblSuppliers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSUpplierCode
        '
        Me.projectDetailsLayout.SetColumnSpan(Me.txtSUpplierCode, 2)
        Me.txtSUpplierCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSUpplierCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSUpplierCode.Location = New System.Drawing.Point(118, 195)
        Me.txtSUpplierCode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtSUpplierCode.Name = "txtSUpplierCode"
        Me.txtSUpplierCode.Size = New System.Drawing.Size(98, 21)
        Me.txtSUpplierCode.TabIndex = 7
        Me.txtSUpplierCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSupplierName
        '
        Me.txtSupplierName.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.projectDetailsLayout.SetColumnSpan(Me.txtSupplierName, 6)
        Me.txtSupplierName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSupplierName.Location = New System.Drawing.Point(224, 195)
        Me.txtSupplierName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtSupplierName.Name = "txtSupplierName"
        Me.txtSupplierName.ReadOnly = True
        Me.txtSupplierName.Size = New System.Drawing.Size(310, 23)
        Me.txtSupplierName.TabIndex = 166
        Me.txtSupplierName.TabStop = False
        '
        'btnFindSupplier
        '
        Me.btnFindSupplier.AccessibleName = "Find supplier"
        Me.projectDetailsLayout.SetColumnSpan(Me.btnFindSupplier, 2)
        Me.btnFindSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFindSupplier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindSupplier.Image = My.Resources.Resources.icons8_search_161
        Me.btnFindSupplier.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFindSupplier.Location = New System.Drawing.Point(542, 195)
        Me.btnFindSupplier.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnFindSupplier.MinimumSize = New System.Drawing.Size(75, 28)
        Me.btnFindSupplier.Name = "btnFindSupplier"
        Me.btnFindSupplier.Size = New System.Drawing.Size(105, 40)
        Me.btnFindSupplier.TabIndex = 8
        Me.btnFindSupplier.Text = "Supplier"
        Me.btnFindSupplier.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFindSupplier.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Location = New System.Drawing.Point(12, 77)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(116, 28)
        Me.Label19.TabIndex = 167
        Me.Label19.Text = "Reorder Level"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReorderLevel
        '
        Me.txtReorderLevel.AccessibleName = "Reorder level"
        Me.txtReorderLevel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtReorderLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReorderLevel.Location = New System.Drawing.Point(136, 77)
        Me.txtReorderLevel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtReorderLevel.Name = "txtReorderLevel"
        Me.txtReorderLevel.Size = New System.Drawing.Size(134, 23)
        Me.txtReorderLevel.TabIndex = 2
        Me.txtReorderLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOnHand
        '
        Me.txtOnHand.AccessibleName = "Current stock on hand"
        Me.txtOnHand.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtOnHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOnHand.Location = New System.Drawing.Point(136, 111)
        Me.txtOnHand.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtOnHand.Name = "txtOnHand"
        Me.txtOnHand.ReadOnly = True
        Me.txtOnHand.Size = New System.Drawing.Size(134, 23)
        Me.txtOnHand.TabIndex = 166
        Me.txtOnHand.TabStop = False
        Me.txtOnHand.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(12, 111)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 28)
        Me.Label6.TabIndex = 167
        Me.Label6.Text = "On Hand"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkActive
        '
        Me.chkActive.AccessibleName = "Active item"
        Me.chkActive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.projectStatusLayout.SetColumnSpan(Me.chkActive, 2)
        Me.chkActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkActive.Location = New System.Drawing.Point(12, 13)
        Me.chkActive.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(258, 26)
        Me.chkActive.TabIndex = 0
        Me.chkActive.Text = "Active Item"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.projectStatusLayout)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 168)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox4.Size = New System.Drawing.Size(298, 492)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Status and stock"
        '
        'projectStatusLayout
        '
        Me.projectStatusLayout.ColumnCount = 2
        Me.projectStatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.projectStatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectStatusLayout.Controls.Add(Me.chkActive, 0, 0)
        Me.projectStatusLayout.Controls.Add(Me.chkOpenPrice, 0, 1)
        Me.projectStatusLayout.Controls.Add(Me.Label19, 0, 2)
        Me.projectStatusLayout.Controls.Add(Me.txtReorderLevel, 1, 2)
        Me.projectStatusLayout.Controls.Add(Me.Label6, 0, 3)
        Me.projectStatusLayout.Controls.Add(Me.txtOnHand, 1, 3)
        Me.projectStatusLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectStatusLayout.Location = New System.Drawing.Point(8, 24)
        Me.projectStatusLayout.Name = "projectStatusLayout"
        Me.projectStatusLayout.Padding = New System.Windows.Forms.Padding(8, 10, 8, 8)
        Me.projectStatusLayout.RowCount = 5
        Me.projectStatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.projectStatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.projectStatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectStatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectStatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectStatusLayout.Size = New System.Drawing.Size(282, 460)
        Me.projectStatusLayout.TabIndex = 168
        '
        'chkOpenPrice
        '
        Me.chkOpenPrice.AccessibleName = "Open price"
        Me.chkOpenPrice.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.projectStatusLayout.SetColumnSpan(Me.chkOpenPrice, 2)
        Me.chkOpenPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkOpenPrice.Location = New System.Drawing.Point(12, 45)
        Me.chkOpenPrice.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkOpenPrice.Name = "chkOpenPrice"
        Me.chkOpenPrice.Size = New System.Drawing.Size(258, 26)
        Me.chkOpenPrice.TabIndex = 1
        Me.chkOpenPrice.Text = "Open Price"
        Me.chkOpenPrice.UseVisualStyleBackColor = True
        '
        'UsrItemMasterPriceList1
        '
        Me.UsrItemMasterPriceList1.BackColor = System.Drawing.Color.White
        Me.UsrItemMasterPriceList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrItemMasterPriceList1.ItemMaster = Nothing
        Me.UsrItemMasterPriceList1.Location = New System.Drawing.Point(0, 286)
        Me.UsrItemMasterPriceList1.Margin = New System.Windows.Forms.Padding(0, 0, 9, 0)
        Me.UsrItemMasterPriceList1.MinimumSize = New System.Drawing.Size(0, 179)
        Me.UsrItemMasterPriceList1.Name = "UsrItemMasterPriceList1"
        Me.UsrItemMasterPriceList1.Size = New System.Drawing.Size(675, 374)
        Me.UsrItemMasterPriceList1.TabIndex = 3
        '
        'projectLayoutRoot
        '
        Me.projectLayoutRoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.projectLayoutRoot.ColumnCount = 1
        Me.projectLayoutRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.projectLayoutRoot.Controls.Add(Me.projectBodyLayout, 0, 1)
        Me.projectLayoutRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectLayoutRoot.Location = New System.Drawing.Point(0, 0)
        Me.projectLayoutRoot.Name = "projectLayoutRoot"
        Me.projectLayoutRoot.Padding = New System.Windows.Forms.Padding(10, 7, 10, 11)
        Me.projectLayoutRoot.RowCount = 2
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.Size = New System.Drawing.Size(1008, 729)
        Me.projectLayoutRoot.TabIndex = 4
        '
        'projectBodyLayout
        '
        Me.projectBodyLayout.ColumnCount = 2
        Me.projectBodyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectBodyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 298.0!))
        Me.projectBodyLayout.Controls.Add(Me.GroupBox2, 0, 0)
        Me.projectBodyLayout.Controls.Add(Me.UsrItemMasterPriceList1, 0, 1)
        Me.projectBodyLayout.Controls.Add(Me.projectSideLayout, 1, 0)
        Me.projectBodyLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectBodyLayout.Location = New System.Drawing.Point(13, 55)
        Me.projectBodyLayout.Name = "projectBodyLayout"
        Me.projectBodyLayout.RowCount = 2
        Me.projectBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 286.0!))
        Me.projectBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectBodyLayout.Size = New System.Drawing.Size(982, 660)
        Me.projectBodyLayout.TabIndex = 0
        '
        'projectSideLayout
        '
        Me.projectSideLayout.ColumnCount = 1
        Me.projectSideLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectSideLayout.Controls.Add(Me.GroupBox1, 0, 0)
        Me.projectSideLayout.Controls.Add(Me.GroupBox4, 0, 1)
        Me.projectSideLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectSideLayout.Location = New System.Drawing.Point(684, 0)
        Me.projectSideLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.projectSideLayout.Name = "projectSideLayout"
        Me.projectSideLayout.RowCount = 2
        Me.projectBodyLayout.SetRowSpan(Me.projectSideLayout, 2)
        Me.projectSideLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        Me.projectSideLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectSideLayout.Size = New System.Drawing.Size(298, 660)
        Me.projectSideLayout.TabIndex = 2
        '
        'frmItemMasterExpireItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.projectLayoutRoot)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmItemMasterExpireItems"
        Me.Text = "Item Master (Expire Products)"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.itemPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.projectPictureLayout.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.projectDetailsLayout.ResumeLayout(False)
        Me.projectDetailsLayout.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.projectStatusLayout.ResumeLayout(False)
        Me.projectStatusLayout.PerformLayout()
        Me.projectLayoutRoot.ResumeLayout(False)
        Me.projectBodyLayout.ResumeLayout(False)
        Me.projectSideLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnKeyBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLongDescription As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbTaxHeader As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btn_reset As System.Windows.Forms.Button
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents itemPicture As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCategory As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_group_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_group_code As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSupplierName As System.Windows.Forms.TextBox
    Friend WithEvents txtSUpplierCode As System.Windows.Forms.TextBox
    Friend WithEvents lblSuppliers As System.Windows.Forms.LinkLabel
    Friend WithEvents btnFindSupplier As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtReorderLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtOnHand As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents UsrItemMasterPriceList1 As PrisaVex.usrItemMasterPriceList
    Friend WithEvents chkOpenPrice As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblConvertItemTypeTo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbItemTypes As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnDeleteItemMaster As System.Windows.Forms.ToolStripButton
    Friend WithEvents projectLayoutRoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents projectBodyLayout As TableLayoutPanel
    Friend WithEvents projectSideLayout As TableLayoutPanel
    Friend WithEvents projectDetailsLayout As TableLayoutPanel
    Friend WithEvents projectPictureLayout As TableLayoutPanel
    Friend WithEvents projectStatusLayout As TableLayoutPanel
End Class
