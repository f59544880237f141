<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sys_tax_header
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.btnAdd = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.editorLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.fieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtId = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEnName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtArName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTaxCategory = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbZatcaVatexReason = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblVatexCodeValue = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblVatexReasonEnValue = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblVatexReasonArValue = New System.Windows.Forms.Label()
        Me.detailsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.dgDetails = New System.Windows.Forms.DataGridView()
        Me.detailActionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvTaxHeader = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1.SuspendLayout()
        Me.mainLayout.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.editorLayout.SuspendLayout()
        Me.fieldsLayout.SuspendLayout()
        Me.detailsLayout.SuspendLayout()
        CType(Me.dgDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.detailActionsPanel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvTaxHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.btnAdd, Me.Button1, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 66)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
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
        'btnAdd
        '
        Me.btnAdd.AutoSize = False
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Image = My.Resources.Resources.Save
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(70, 51)
        Me.btnAdd.Text = "Save"
        Me.btnAdd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(78, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.GroupBox1, 0, 0)
        Me.mainLayout.Controls.Add(Me.GroupBox2, 0, 1)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 66)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.mainLayout.RowCount = 2
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 362.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(984, 638)
        Me.mainLayout.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.editorLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(10)
        Me.GroupBox1.Size = New System.Drawing.Size(958, 356)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tax Header"
        '
        'editorLayout
        '
        Me.editorLayout.ColumnCount = 2
        Me.editorLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.editorLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.0!))
        Me.editorLayout.Controls.Add(Me.fieldsLayout, 0, 0)
        Me.editorLayout.Controls.Add(Me.detailsLayout, 1, 0)
        Me.editorLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.editorLayout.Location = New System.Drawing.Point(10, 23)
        Me.editorLayout.Name = "editorLayout"
        Me.editorLayout.RowCount = 1
        Me.editorLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.editorLayout.Size = New System.Drawing.Size(938, 323)
        Me.editorLayout.TabIndex = 0
        '
        'fieldsLayout
        '
        Me.fieldsLayout.AutoScroll = True
        Me.fieldsLayout.ColumnCount = 2
        Me.fieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 118.0!))
        Me.fieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.fieldsLayout.Controls.Add(Me.Label1, 0, 0)
        Me.fieldsLayout.Controls.Add(Me.txtId, 1, 0)
        Me.fieldsLayout.Controls.Add(Me.Label4, 0, 1)
        Me.fieldsLayout.Controls.Add(Me.txtEnName, 1, 1)
        Me.fieldsLayout.Controls.Add(Me.Label3, 0, 2)
        Me.fieldsLayout.Controls.Add(Me.txtArName, 1, 2)
        Me.fieldsLayout.Controls.Add(Me.Label2, 0, 3)
        Me.fieldsLayout.Controls.Add(Me.cmbTaxCategory, 1, 3)
        Me.fieldsLayout.Controls.Add(Me.CheckBox1, 1, 4)
        Me.fieldsLayout.Controls.Add(Me.Label5, 0, 5)
        Me.fieldsLayout.Controls.Add(Me.cmbZatcaVatexReason, 1, 5)
        Me.fieldsLayout.Controls.Add(Me.Label6, 0, 6)
        Me.fieldsLayout.Controls.Add(Me.lblVatexCodeValue, 1, 6)
        Me.fieldsLayout.Controls.Add(Me.Label7, 0, 7)
        Me.fieldsLayout.Controls.Add(Me.lblVatexReasonEnValue, 1, 7)
        Me.fieldsLayout.Controls.Add(Me.Label8, 0, 8)
        Me.fieldsLayout.Controls.Add(Me.lblVatexReasonArValue, 1, 8)
        Me.fieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fieldsLayout.Location = New System.Drawing.Point(3, 3)
        Me.fieldsLayout.Name = "fieldsLayout"
        Me.fieldsLayout.Padding = New System.Windows.Forms.Padding(0, 2, 10, 0)
        Me.fieldsLayout.RowCount = 9
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.fieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.fieldsLayout.Size = New System.Drawing.Size(387, 317)
        Me.fieldsLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtId
        '
        Me.txtId.BackColor = System.Drawing.SystemColors.Control
        Me.txtId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtId.Location = New System.Drawing.Point(121, 5)
        Me.txtId.Name = "txtId"
        Me.txtId.ReadOnly = True
        Me.txtId.Size = New System.Drawing.Size(253, 20)
        Me.txtId.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 32)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "En Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEnName
        '
        Me.txtEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEnName.Location = New System.Drawing.Point(121, 35)
        Me.txtEnName.MaxLength = 100
        Me.txtEnName.Name = "txtEnName"
        Me.txtEnName.Size = New System.Drawing.Size(253, 20)
        Me.txtEnName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 32)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Ar Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtArName
        '
        Me.txtArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtArName.Location = New System.Drawing.Point(121, 67)
        Me.txtArName.MaxLength = 100
        Me.txtArName.Name = "txtArName"
        Me.txtArName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtArName.Size = New System.Drawing.Size(253, 20)
        Me.txtArName.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 32)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Tax Category"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTaxCategory
        '
        Me.cmbTaxCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTaxCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxCategory.FormattingEnabled = True
        Me.cmbTaxCategory.Location = New System.Drawing.Point(121, 99)
        Me.cmbTaxCategory.Name = "cmbTaxCategory"
        Me.cmbTaxCategory.Size = New System.Drawing.Size(253, 21)
        Me.cmbTaxCategory.TabIndex = 3
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox1.Location = New System.Drawing.Point(121, 131)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(253, 24)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Vat Include Price"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 158)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 34)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "VATEX Reason"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbZatcaVatexReason
        '
        Me.cmbZatcaVatexReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbZatcaVatexReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZatcaVatexReason.DropDownWidth = 520
        Me.cmbZatcaVatexReason.Enabled = False
        Me.cmbZatcaVatexReason.FormattingEnabled = True
        Me.cmbZatcaVatexReason.IntegralHeight = False
        Me.cmbZatcaVatexReason.Location = New System.Drawing.Point(121, 161)
        Me.cmbZatcaVatexReason.Name = "cmbZatcaVatexReason"
        Me.cmbZatcaVatexReason.Size = New System.Drawing.Size(253, 21)
        Me.cmbZatcaVatexReason.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 192)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 34)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Selected Code"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVatexCodeValue
        '
        Me.lblVatexCodeValue.AutoEllipsis = True
        Me.lblVatexCodeValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVatexCodeValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVatexCodeValue.Location = New System.Drawing.Point(121, 195)
        Me.lblVatexCodeValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblVatexCodeValue.Name = "lblVatexCodeValue"
        Me.lblVatexCodeValue.Size = New System.Drawing.Size(253, 28)
        Me.lblVatexCodeValue.TabIndex = 0
        Me.lblVatexCodeValue.Text = "-"
        Me.lblVatexCodeValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 40)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Reason En"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVatexReasonEnValue
        '
        Me.lblVatexReasonEnValue.AutoEllipsis = True
        Me.lblVatexReasonEnValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVatexReasonEnValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVatexReasonEnValue.Location = New System.Drawing.Point(121, 229)
        Me.lblVatexReasonEnValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblVatexReasonEnValue.Name = "lblVatexReasonEnValue"
        Me.lblVatexReasonEnValue.Size = New System.Drawing.Size(253, 34)
        Me.lblVatexReasonEnValue.TabIndex = 0
        Me.lblVatexReasonEnValue.Text = "-"
        Me.lblVatexReasonEnValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(3, 266)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 51)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Reason Ar"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVatexReasonArValue
        '
        Me.lblVatexReasonArValue.AutoEllipsis = True
        Me.lblVatexReasonArValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVatexReasonArValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVatexReasonArValue.Location = New System.Drawing.Point(121, 269)
        Me.lblVatexReasonArValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblVatexReasonArValue.Name = "lblVatexReasonArValue"
        Me.lblVatexReasonArValue.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblVatexReasonArValue.Size = New System.Drawing.Size(253, 45)
        Me.lblVatexReasonArValue.TabIndex = 0
        Me.lblVatexReasonArValue.Text = "-"
        Me.lblVatexReasonArValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'detailsLayout
        '
        Me.detailsLayout.ColumnCount = 1
        Me.detailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailsLayout.Controls.Add(Me.dgDetails, 0, 0)
        Me.detailsLayout.Controls.Add(Me.detailActionsPanel, 0, 1)
        Me.detailsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailsLayout.Location = New System.Drawing.Point(396, 3)
        Me.detailsLayout.Name = "detailsLayout"
        Me.detailsLayout.RowCount = 2
        Me.detailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.detailsLayout.Size = New System.Drawing.Size(539, 317)
        Me.detailsLayout.TabIndex = 1
        '
        'dgDetails
        '
        Me.dgDetails.AllowUserToAddRows = False
        Me.dgDetails.AllowUserToDeleteRows = False
        Me.dgDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDetails.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgDetails.Location = New System.Drawing.Point(3, 3)
        Me.dgDetails.MultiSelect = False
        Me.dgDetails.Name = "dgDetails"
        Me.dgDetails.RowTemplate.Height = 24
        Me.dgDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgDetails.Size = New System.Drawing.Size(533, 267)
        Me.dgDetails.TabIndex = 6
        '
        'detailActionsPanel
        '
        Me.detailActionsPanel.Controls.Add(Me.Button2)
        Me.detailActionsPanel.Controls.Add(Me.Button3)
        Me.detailActionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailActionsPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.detailActionsPanel.Location = New System.Drawing.Point(3, 276)
        Me.detailActionsPanel.Name = "detailActionsPanel"
        Me.detailActionsPanel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.detailActionsPanel.Size = New System.Drawing.Size(533, 38)
        Me.detailActionsPanel.TabIndex = 7
        Me.detailActionsPanel.WrapContents = False
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.add16x16
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(394, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 28)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Add Tax"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.delete16
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(255, 8)
        Me.Button3.Margin = New System.Windows.Forms.Padding(6, 3, 0, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(136, 28)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Remove Tax"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvTaxHeader)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(13, 375)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox2.Size = New System.Drawing.Size(958, 250)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "List Of Taxes"
        '
        'dgvTaxHeader
        '
        Me.dgvTaxHeader.AllowUserToAddRows = False
        Me.dgvTaxHeader.AllowUserToDeleteRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvTaxHeader.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvTaxHeader.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTaxHeader.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTaxHeader.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvTaxHeader.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTaxHeader.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvTaxHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTaxHeader.Location = New System.Drawing.Point(8, 21)
        Me.dgvTaxHeader.MultiSelect = False
        Me.dgvTaxHeader.Name = "dgvTaxHeader"
        Me.dgvTaxHeader.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTaxHeader.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvTaxHeader.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTaxHeader.Size = New System.Drawing.Size(942, 221)
        Me.dgvTaxHeader.TabIndex = 9
        Me.dgvTaxHeader.TabStop = False
        '
        'frm_sys_tax_header
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 704)
        Me.Controls.Add(Me.mainLayout)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimumSize = New System.Drawing.Size(860, 600)
        Me.Name = "frm_sys_tax_header"
        Me.Text = "Tax Header"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mainLayout.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.editorLayout.ResumeLayout(False)
        Me.fieldsLayout.ResumeLayout(False)
        Me.fieldsLayout.PerformLayout()
        Me.detailsLayout.ResumeLayout(False)
        CType(Me.dgDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.detailActionsPanel.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvTaxHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents btnAdd As ToolStripButton
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents editorLayout As TableLayoutPanel
    Friend WithEvents fieldsLayout As TableLayoutPanel
    Friend WithEvents txtId As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtArName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtEnName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbTaxCategory As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbZatcaVatexReason As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lblVatexCodeValue As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblVatexReasonEnValue As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents lblVatexReasonArValue As Label
    Friend WithEvents detailsLayout As TableLayoutPanel
    Friend WithEvents dgDetails As DataGridView
    Friend WithEvents detailActionsPanel As FlowLayoutPanel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvTaxHeader As System.Windows.Forms.DataGridView
End Class
