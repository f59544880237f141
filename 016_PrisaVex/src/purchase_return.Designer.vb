<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class purchase_return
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
        mainLayout = New TableLayoutPanel
        ToolStrip1 = New ToolStrip
        Button16 = New ToolStripButton
        Button10 = New ToolStripButton
        Button1 = New ToolStripButton
        Button9 = New ToolStripButton
        Button15 = New ToolStripButton
        closebutton = New ToolStripButton
        btn_change_payment_method = New ToolStripButton
        headerLayout = New TableLayoutPanel
        GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard
        tlpDocumentHeader = New TableLayoutPanel
        Label1 = New Label
        txt_doc_ref = New TextBox
        Label2 = New Label
        txt_doc_date = New MaskedBoX
        Label6 = New Label
        txt_other_ref = New TextBox
        Label7 = New Label
        txt_lpo_date = New MaskedBoX
        lbl_currency = New Label
        cmb_currency = New ComboBox
        txt_rate = New TextBox
        cmb_location = New MaxBootstrapWinFormsControls.usrBsComboField
        Label24 = New Label
        txt_rmarks = New TextBox
        gp_customer = New MaxBootstrapWinFormsControls.usrBsCard
        tlpSupplierHeader = New TableLayoutPanel
        lbl_payment_method = New Label
        cmb_payment = New ComboBox
        Label8 = New Label
        txt_supp_code = New TextBox
        txt_supp_name = New TextBox
        Button3 = New Button
        Label4 = New Label
        txt_mobile = New TextBox
        invoiceLinesCard = New MaxBootstrapWinFormsControls.usrBsGridCard
        UsrDocumentTransactions2 = New UsrDocumentTransactions
        mainLayout.SuspendLayout()
        ToolStrip1.SuspendLayout()
        headerLayout.SuspendLayout()
        GroupBox1.BodyPanel.SuspendLayout()
        tlpDocumentHeader.SuspendLayout()
        gp_customer.BodyPanel.SuspendLayout()
        tlpSupplierHeader.SuspendLayout()
        invoiceLinesCard.BodyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        mainLayout.ColumnCount = 1
        mainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        mainLayout.Controls.Add(ToolStrip1, 0, 0)
        mainLayout.Controls.Add(headerLayout, 0, 1)
        mainLayout.Controls.Add(invoiceLinesCard, 0, 2)
        mainLayout.Dock = DockStyle.Fill
        mainLayout.Location = New System.Drawing.Point(0, 0)
        mainLayout.Margin = New Padding(0)
        mainLayout.Name = "mainLayout"
        mainLayout.Padding = New Padding(10, 0, 10, 10)
        mainLayout.RowCount = 3
        mainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 56.0!))
        mainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 186.0!))
        mainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        mainLayout.Size = New System.Drawing.Size(1169, 677)
        mainLayout.TabIndex = 0
        '
        'ToolStrip1
        '
        ToolStrip1.AutoSize = False
        ToolStrip1.BackgroundImage = My.Resources.Resources.light
        ToolStrip1.BackgroundImageLayout = ImageLayout.Stretch
        ToolStrip1.Dock = DockStyle.Fill
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.Items.AddRange(New ToolStripItem() {Button16, Button10, Button1, Button9, Button15, closebutton, btn_change_payment_method})
        ToolStrip1.Location = New System.Drawing.Point(15, 0)
        ToolStrip1.Margin = New Padding(5, 0, 1, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(5, 0, 1, 0)
        ToolStrip1.Size = New System.Drawing.Size(1143, 56)
        ToolStrip1.TabIndex = 85
        ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Button16.AutoSize = False
        Button16.BackColor = System.Drawing.Color.Transparent
        Button16.BackgroundImageLayout = ImageLayout.Stretch
        Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Button16.ForeColor = System.Drawing.Color.Black
        Button16.Image = My.Resources.Resources._New
        Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Button16.ImageScaling = ToolStripItemImageScaling.None
        Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Button16.Name = "Button16"
        Button16.Padding = New Padding(25, 0, 0, 0)
        Button16.Size = New System.Drawing.Size(75, 51)
        Button16.Text = "New"
        Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button10
        '
        Button10.AutoSize = False
        Button10.BackColor = System.Drawing.Color.Transparent
        Button10.BackgroundImageLayout = ImageLayout.Stretch
        Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Button10.ForeColor = System.Drawing.Color.Black
        Button10.Image = My.Resources.Resources.Save
        Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Button10.ImageScaling = ToolStripItemImageScaling.None
        Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Button10.Name = "Button10"
        Button10.Size = New System.Drawing.Size(70, 51)
        Button10.Text = "Save"
        Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Button1.AutoSize = False
        Button1.BackColor = System.Drawing.Color.Transparent
        Button1.BackgroundImageLayout = ImageLayout.Stretch
        Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Button1.ForeColor = System.Drawing.Color.Black
        Button1.Image = My.Resources.Resources.Delete
        Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Button1.ImageScaling = ToolStripItemImageScaling.None
        Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Button1.Name = "Button1"
        Button1.Padding = New Padding(25, 0, 0, 0)
        Button1.Size = New System.Drawing.Size(70, 51)
        Button1.Text = "Delete"
        Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Button9.AutoSize = False
        Button9.BackColor = System.Drawing.Color.Transparent
        Button9.BackgroundImageLayout = ImageLayout.Stretch
        Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Button9.ForeColor = System.Drawing.Color.Black
        Button9.Image = My.Resources.Resources.filefind
        Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Button9.ImageScaling = ToolStripItemImageScaling.None
        Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Button9.Name = "Button9"
        Button9.Size = New System.Drawing.Size(75, 51)
        Button9.Text = "Find"
        Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Button15.BackColor = System.Drawing.Color.Transparent
        Button15.BackgroundImageLayout = ImageLayout.Stretch
        Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Button15.ForeColor = System.Drawing.Color.Black
        Button15.Image = My.Resources.Resources.Printer
        Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Button15.ImageScaling = ToolStripItemImageScaling.None
        Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Button15.Name = "Button15"
        Button15.Size = New System.Drawing.Size(60, 53)
        Button15.Text = "Print"
        Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        closebutton.Alignment = ToolStripItemAlignment.Right
        closebutton.BackColor = System.Drawing.Color.Transparent
        closebutton.BackgroundImageLayout = ImageLayout.Stretch
        closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        closebutton.ForeColor = System.Drawing.Color.Black
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        closebutton.ImageScaling = ToolStripItemImageScaling.None
        closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        closebutton.Name = "closebutton"
        closebutton.Size = New System.Drawing.Size(63, 53)
        closebutton.Text = "Close"
        closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_change_payment_method
        '
        btn_change_payment_method.BackColor = System.Drawing.Color.Transparent
        btn_change_payment_method.BackgroundImageLayout = ImageLayout.Stretch
        btn_change_payment_method.Font = New System.Drawing.Font("Tahoma", 9.0!)
        btn_change_payment_method.ForeColor = System.Drawing.Color.Black
        btn_change_payment_method.Image = My.Resources.Resources.cancelbill24
        btn_change_payment_method.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        btn_change_payment_method.ImageScaling = ToolStripItemImageScaling.None
        btn_change_payment_method.ImageTransparentColor = System.Drawing.Color.Magenta
        btn_change_payment_method.Name = "btn_change_payment_method"
        btn_change_payment_method.Size = New System.Drawing.Size(128, 53)
        btn_change_payment_method.Text = "Change Payment"
        btn_change_payment_method.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'headerLayout
        '
        headerLayout.ColumnCount = 2
        headerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        headerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        headerLayout.Controls.Add(GroupBox1, 0, 0)
        headerLayout.Controls.Add(gp_customer, 1, 0)
        headerLayout.Dock = DockStyle.Fill
        headerLayout.Location = New System.Drawing.Point(10, 56)
        headerLayout.Margin = New Padding(0)
        headerLayout.Name = "headerLayout"
        headerLayout.RowCount = 1
        headerLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        headerLayout.Size = New System.Drawing.Size(1149, 186)
        headerLayout.TabIndex = 1
        '
        'GroupBox1
        '
        GroupBox1.BackColor = System.Drawing.Color.White
        GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        GroupBox1.BodyPanel.Controls.Add(tlpDocumentHeader)
        GroupBox1.BodyPanel.Dock = DockStyle.Fill
        GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 26)
        GroupBox1.BodyPanel.Margin = New Padding(0)
        GroupBox1.BodyPanel.Name = "contentPanel"
        GroupBox1.BodyPanel.Size = New System.Drawing.Size(554, 140)
        GroupBox1.BodyPanel.TabIndex = 1
        GroupBox1.BorderStyle = BorderStyle.FixedSingle
        GroupBox1.CardBackColor = System.Drawing.Color.White
        GroupBox1.CompactMode = True
        GroupBox1.Dock = DockStyle.Fill
        GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        GroupBox1.Location = New System.Drawing.Point(0, 6)
        GroupBox1.Margin = New Padding(0, 6, 6, 6)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(568, 174)
        GroupBox1.TabIndex = 0
        GroupBox1.Title = "Document Header"
        GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpDocumentHeader
        '
        tlpDocumentHeader.ColumnCount = 12
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333337!))
        tlpDocumentHeader.Controls.Add(Label1, 0, 0)
        tlpDocumentHeader.Controls.Add(txt_doc_ref, 2, 0)
        tlpDocumentHeader.Controls.Add(Label2, 5, 0)
        tlpDocumentHeader.Controls.Add(txt_doc_date, 7, 0)
        tlpDocumentHeader.Controls.Add(Label6, 0, 1)
        tlpDocumentHeader.Controls.Add(txt_other_ref, 2, 1)
        tlpDocumentHeader.Controls.Add(Label7, 5, 1)
        tlpDocumentHeader.Controls.Add(txt_lpo_date, 7, 1)
        tlpDocumentHeader.Controls.Add(lbl_currency, 0, 2)
        tlpDocumentHeader.Controls.Add(cmb_currency, 2, 2)
        tlpDocumentHeader.Controls.Add(txt_rate, 5, 2)
        tlpDocumentHeader.Controls.Add(cmb_location, 7, 2)
        tlpDocumentHeader.Controls.Add(Label24, 0, 3)
        tlpDocumentHeader.Controls.Add(txt_rmarks, 2, 3)
        tlpDocumentHeader.Dock = DockStyle.Fill
        tlpDocumentHeader.Location = New System.Drawing.Point(0, 0)
        tlpDocumentHeader.Margin = New Padding(0)
        tlpDocumentHeader.Name = "tlpDocumentHeader"
        tlpDocumentHeader.Padding = New Padding(2)
        tlpDocumentHeader.RowCount = 4
        tlpDocumentHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 31.0!))
        tlpDocumentHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 31.0!))
        tlpDocumentHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0!))
        tlpDocumentHeader.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        tlpDocumentHeader.Size = New System.Drawing.Size(554, 140)
        tlpDocumentHeader.TabIndex = 0
        '
        'Label1
        '
        Label1.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(Label1, 2)
        Label1.Dock = DockStyle.Fill
        Label1.Location = New System.Drawing.Point(6, 2)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(82, 31)
        Label1.TabIndex = 36
        Label1.Text = "Doc Ref"
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doc_ref
        '
        txt_doc_ref.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txt_doc_ref.BorderStyle = BorderStyle.FixedSingle
        tlpDocumentHeader.SetColumnSpan(txt_doc_ref, 3)
        txt_doc_ref.Location = New System.Drawing.Point(96, 7)
        txt_doc_ref.Margin = New Padding(4, 5, 4, 3)
        txt_doc_ref.Name = "txt_doc_ref"
        txt_doc_ref.ReadOnly = True
        txt_doc_ref.Size = New System.Drawing.Size(127, 22)
        txt_doc_ref.TabIndex = 0
        txt_doc_ref.TextAlign = HorizontalAlignment.Center
        '
        'Label2
        '
        Label2.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(Label2, 2)
        Label2.Dock = DockStyle.Fill
        Label2.Location = New System.Drawing.Point(231, 2)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(82, 31)
        Label2.TabIndex = 37
        Label2.Text = "Doc Date"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doc_date
        '
        txt_doc_date.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tlpDocumentHeader.SetColumnSpan(txt_doc_date, 5)
        txt_doc_date.Location = New System.Drawing.Point(321, 4)
        txt_doc_date.Margin = New Padding(4, 2, 4, 3)
        txt_doc_date.Name = "txt_doc_date"
        txt_doc_date.Size = New System.Drawing.Size(227, 26)
        txt_doc_date.TabIndex = 4
        '
        'Label6
        '
        Label6.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(Label6, 2)
        Label6.Dock = DockStyle.Fill
        Label6.Location = New System.Drawing.Point(6, 33)
        Label6.Margin = New Padding(4, 0, 4, 0)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(82, 31)
        Label6.TabIndex = 43
        Label6.Text = "Other Ref."
        Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_other_ref
        '
        txt_other_ref.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tlpDocumentHeader.SetColumnSpan(txt_other_ref, 3)
        txt_other_ref.Location = New System.Drawing.Point(96, 38)
        txt_other_ref.Margin = New Padding(4, 5, 4, 3)
        txt_other_ref.Name = "txt_other_ref"
        txt_other_ref.Size = New System.Drawing.Size(127, 22)
        txt_other_ref.TabIndex = 1
        '
        'Label7
        '
        Label7.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(Label7, 2)
        Label7.Dock = DockStyle.Fill
        Label7.Location = New System.Drawing.Point(231, 33)
        Label7.Margin = New Padding(4, 0, 4, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(82, 31)
        Label7.TabIndex = 55
        Label7.Text = "LPO Date"
        Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_lpo_date
        '
        txt_lpo_date.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tlpDocumentHeader.SetColumnSpan(txt_lpo_date, 5)
        txt_lpo_date.Location = New System.Drawing.Point(321, 35)
        txt_lpo_date.Margin = New Padding(4, 2, 4, 3)
        txt_lpo_date.Name = "txt_lpo_date"
        txt_lpo_date.Size = New System.Drawing.Size(227, 26)
        txt_lpo_date.TabIndex = 6
        '
        'lbl_currency
        '
        lbl_currency.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(lbl_currency, 2)
        lbl_currency.Dock = DockStyle.Fill
        lbl_currency.Location = New System.Drawing.Point(6, 64)
        lbl_currency.Margin = New Padding(4, 0, 4, 0)
        lbl_currency.Name = "lbl_currency"
        lbl_currency.Size = New System.Drawing.Size(82, 52)
        lbl_currency.TabIndex = 97
        lbl_currency.Text = "Currency"
        lbl_currency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_currency
        '
        cmb_currency.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tlpDocumentHeader.SetColumnSpan(cmb_currency, 3)
        cmb_currency.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_currency.FormattingEnabled = True
        cmb_currency.Location = New System.Drawing.Point(96, 76)
        cmb_currency.Margin = New Padding(4, 12, 4, 3)
        cmb_currency.Name = "cmb_currency"
        cmb_currency.Size = New System.Drawing.Size(127, 22)
        cmb_currency.TabIndex = 96
        '
        'txt_rate
        '
        txt_rate.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txt_rate.BackColor = System.Drawing.Color.LightGray
        tlpDocumentHeader.SetColumnSpan(txt_rate, 2)
        txt_rate.Location = New System.Drawing.Point(231, 76)
        txt_rate.Margin = New Padding(4, 12, 4, 3)
        txt_rate.Name = "txt_rate"
        txt_rate.ReadOnly = True
        txt_rate.Size = New System.Drawing.Size(82, 22)
        txt_rate.TabIndex = 95
        txt_rate.TabStop = False
        '
        'cmb_location
        '
        cmb_location.BackColor = System.Drawing.Color.White
        cmb_location.Caption = "Location"
        tlpDocumentHeader.SetColumnSpan(cmb_location, 5)
        cmb_location.DataSource = Nothing
        cmb_location.DisplayMember = ""
        cmb_location.Dock = DockStyle.Fill
        cmb_location.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_location.Font = New System.Drawing.Font("Tahoma", 9.0!)
        cmb_location.FormattingEnabled = True
        cmb_location.Location = New System.Drawing.Point(321, 66)
        cmb_location.Margin = New Padding(4, 2, 4, 2)
        cmb_location.Name = "cmb_location"
        cmb_location.SelectedIndex = -1
        cmb_location.SelectedItem = Nothing
        cmb_location.SelectedValue = Nothing
        cmb_location.Size = New System.Drawing.Size(227, 48)
        cmb_location.TabIndex = 98
        cmb_location.ValueMember = ""
        '
        'Label24
        '
        Label24.AutoEllipsis = True
        tlpDocumentHeader.SetColumnSpan(Label24, 2)
        Label24.Dock = DockStyle.Fill
        Label24.Location = New System.Drawing.Point(6, 116)
        Label24.Margin = New Padding(4, 0, 4, 0)
        Label24.Name = "Label24"
        Label24.Size = New System.Drawing.Size(82, 22)
        Label24.TabIndex = 59
        Label24.Text = "Remark"
        Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_rmarks
        '
        tlpDocumentHeader.SetColumnSpan(txt_rmarks, 10)
        txt_rmarks.Dock = DockStyle.Fill
        txt_rmarks.Location = New System.Drawing.Point(96, 119)
        txt_rmarks.Margin = New Padding(4, 3, 4, 0)
        txt_rmarks.Name = "txt_rmarks"
        txt_rmarks.Size = New System.Drawing.Size(452, 22)
        txt_rmarks.TabIndex = 2
        '
        'gp_customer
        '
        gp_customer.BackColor = System.Drawing.Color.White
        gp_customer.BodyBackColor = System.Drawing.Color.White
        '
        'gp_customer.BodyPanel
        '
        gp_customer.BodyPanel.BackColor = System.Drawing.Color.White
        gp_customer.BodyPanel.Controls.Add(tlpSupplierHeader)
        gp_customer.BodyPanel.Dock = DockStyle.Fill
        gp_customer.BodyPanel.Location = New System.Drawing.Point(6, 26)
        gp_customer.BodyPanel.Margin = New Padding(0)
        gp_customer.BodyPanel.Name = "contentPanel"
        gp_customer.BodyPanel.Size = New System.Drawing.Size(555, 140)
        gp_customer.BodyPanel.TabIndex = 1
        gp_customer.BorderStyle = BorderStyle.FixedSingle
        gp_customer.CardBackColor = System.Drawing.Color.White
        gp_customer.CompactMode = True
        gp_customer.Dock = DockStyle.Fill
        gp_customer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        gp_customer.Location = New System.Drawing.Point(580, 6)
        gp_customer.Margin = New Padding(6, 6, 0, 6)
        gp_customer.Name = "gp_customer"
        gp_customer.Size = New System.Drawing.Size(569, 174)
        gp_customer.TabIndex = 1
        gp_customer.Title = "Supplier Details"
        gp_customer.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpSupplierHeader
        '
        tlpSupplierHeader.ColumnCount = 12
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333!))
        tlpSupplierHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333337!))
        tlpSupplierHeader.Controls.Add(lbl_payment_method, 0, 0)
        tlpSupplierHeader.Controls.Add(cmb_payment, 2, 0)
        tlpSupplierHeader.Controls.Add(Label8, 0, 1)
        tlpSupplierHeader.Controls.Add(txt_supp_code, 2, 1)
        tlpSupplierHeader.Controls.Add(txt_supp_name, 5, 1)
        tlpSupplierHeader.Controls.Add(Button3, 10, 1)
        tlpSupplierHeader.Controls.Add(Label4, 0, 2)
        tlpSupplierHeader.Controls.Add(txt_mobile, 2, 2)
        tlpSupplierHeader.Dock = DockStyle.Fill
        tlpSupplierHeader.Location = New System.Drawing.Point(0, 0)
        tlpSupplierHeader.Margin = New Padding(0)
        tlpSupplierHeader.Name = "tlpSupplierHeader"
        tlpSupplierHeader.Padding = New Padding(2)
        tlpSupplierHeader.RowCount = 4
        tlpSupplierHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        tlpSupplierHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        tlpSupplierHeader.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        tlpSupplierHeader.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        tlpSupplierHeader.Size = New System.Drawing.Size(555, 140)
        tlpSupplierHeader.TabIndex = 0
        '
        'lbl_payment_method
        '
        lbl_payment_method.AutoEllipsis = True
        tlpSupplierHeader.SetColumnSpan(lbl_payment_method, 2)
        lbl_payment_method.Dock = DockStyle.Fill
        lbl_payment_method.Location = New System.Drawing.Point(6, 2)
        lbl_payment_method.Margin = New Padding(4, 0, 4, 0)
        lbl_payment_method.Name = "lbl_payment_method"
        lbl_payment_method.Size = New System.Drawing.Size(82, 34)
        lbl_payment_method.TabIndex = 124
        lbl_payment_method.Text = "Payment"
        lbl_payment_method.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_payment
        '
        cmb_payment.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        cmb_payment.AutoCompleteMode = AutoCompleteMode.Suggest
        cmb_payment.AutoCompleteSource = AutoCompleteSource.ListItems
        tlpSupplierHeader.SetColumnSpan(cmb_payment, 10)
        cmb_payment.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_payment.FormattingEnabled = True
        cmb_payment.Location = New System.Drawing.Point(96, 8)
        cmb_payment.Margin = New Padding(4, 6, 4, 3)
        cmb_payment.Name = "cmb_payment"
        cmb_payment.Size = New System.Drawing.Size(453, 22)
        cmb_payment.TabIndex = 123
        '
        'Label8
        '
        Label8.AutoEllipsis = True
        tlpSupplierHeader.SetColumnSpan(Label8, 2)
        Label8.Dock = DockStyle.Fill
        Label8.Location = New System.Drawing.Point(6, 36)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(82, 34)
        Label8.TabIndex = 57
        Label8.Text = "Supplier"
        Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_supp_code
        '
        txt_supp_code.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txt_supp_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        tlpSupplierHeader.SetColumnSpan(txt_supp_code, 3)
        txt_supp_code.ForeColor = System.Drawing.Color.Black
        txt_supp_code.Location = New System.Drawing.Point(96, 43)
        txt_supp_code.Margin = New Padding(4, 7, 4, 3)
        txt_supp_code.Name = "txt_supp_code"
        txt_supp_code.Size = New System.Drawing.Size(127, 22)
        txt_supp_code.TabIndex = 0
        '
        'txt_supp_name
        '
        txt_supp_name.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txt_supp_name.BackColor = System.Drawing.Color.LightGray
        tlpSupplierHeader.SetColumnSpan(txt_supp_name, 5)
        txt_supp_name.Location = New System.Drawing.Point(231, 43)
        txt_supp_name.Margin = New Padding(4, 7, 4, 3)
        txt_supp_name.Name = "txt_supp_name"
        txt_supp_name.ReadOnly = True
        txt_supp_name.Size = New System.Drawing.Size(217, 22)
        txt_supp_name.TabIndex = 82
        txt_supp_name.TabStop = False
        '
        'Button3
        '
        tlpSupplierHeader.SetColumnSpan(Button3, 2)
        Button3.Dock = DockStyle.Fill
        Button3.Image = My.Resources.Resources.icons8_search_16
        Button3.Location = New System.Drawing.Point(456, 40)
        Button3.Margin = New Padding(4)
        Button3.Name = "Button3"
        Button3.Size = New System.Drawing.Size(93, 26)
        Button3.TabIndex = 117
        Button3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Label4.AutoEllipsis = True
        tlpSupplierHeader.SetColumnSpan(Label4, 2)
        Label4.Dock = DockStyle.Fill
        Label4.Location = New System.Drawing.Point(6, 70)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(82, 34)
        Label4.TabIndex = 84
        Label4.Text = "Mobile"
        Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_mobile
        '
        txt_mobile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tlpSupplierHeader.SetColumnSpan(txt_mobile, 4)
        txt_mobile.Location = New System.Drawing.Point(96, 77)
        txt_mobile.Margin = New Padding(4, 7, 4, 3)
        txt_mobile.Name = "txt_mobile"
        txt_mobile.Size = New System.Drawing.Size(172, 22)
        txt_mobile.TabIndex = 85
        '
        'invoiceLinesCard
        '
        invoiceLinesCard.BackColor = System.Drawing.Color.White
        '
        'invoiceLinesCard.BodyPanel
        '
        invoiceLinesCard.BodyPanel.BackColor = System.Drawing.Color.White
        invoiceLinesCard.BodyPanel.Controls.Add(UsrDocumentTransactions2)
        invoiceLinesCard.BodyPanel.Dock = DockStyle.Fill
        invoiceLinesCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        invoiceLinesCard.BodyPanel.Margin = New Padding(1)
        invoiceLinesCard.BodyPanel.Name = "contentPanel"
        invoiceLinesCard.BodyPanel.Size = New System.Drawing.Size(1145, 373)
        invoiceLinesCard.BodyPanel.TabIndex = 1
        invoiceLinesCard.BorderStyle = BorderStyle.FixedSingle
        invoiceLinesCard.Dock = DockStyle.Fill
        invoiceLinesCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        invoiceLinesCard.Location = New System.Drawing.Point(10, 248)
        invoiceLinesCard.Margin = New Padding(0, 6, 0, 0)
        invoiceLinesCard.Name = "invoiceLinesCard"
        invoiceLinesCard.Size = New System.Drawing.Size(1149, 419)
        invoiceLinesCard.SummaryText = "Document transactions"
        invoiceLinesCard.TabIndex = 2
        invoiceLinesCard.Title = "Purchase Return Lines"
        '
        'UsrDocumentTransactions2
        '
        UsrDocumentTransactions2.Currency_Format = "F2"
        UsrDocumentTransactions2.Dock = DockStyle.Fill
        UsrDocumentTransactions2.DocumentMaster = Nothing
        UsrDocumentTransactions2.Location = New System.Drawing.Point(0, 0)
        UsrDocumentTransactions2.Margin = New Padding(0)
        UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        UsrDocumentTransactions2.purchaseexpireiteminfo = False
        UsrDocumentTransactions2.salesexpireiteminfo = False
        UsrDocumentTransactions2.selectedBranchCode = Nothing
        UsrDocumentTransactions2.selectedInventoryCode = Nothing
        UsrDocumentTransactions2.selectedPriceList = Nothing
        UsrDocumentTransactions2.Size = New System.Drawing.Size(1145, 373)
        UsrDocumentTransactions2.TabIndex = 0
        UsrDocumentTransactions2.UseAlternatingRowStyle = True
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'purchase_return
        '
        AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(1169, 677)
        Controls.Add(mainLayout)
        MinimumSize = New System.Drawing.Size(960, 560)
        Name = "purchase_return"
        Text = "Purchase Return"
        WindowState = FormWindowState.Maximized
        mainLayout.ResumeLayout(False)
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        headerLayout.ResumeLayout(False)
        GroupBox1.BodyPanel.ResumeLayout(False)
        tlpDocumentHeader.ResumeLayout(False)
        tlpDocumentHeader.PerformLayout()
        gp_customer.BodyPanel.ResumeLayout(False)
        tlpSupplierHeader.ResumeLayout(False)
        tlpSupplierHeader.PerformLayout()
        invoiceLinesCard.BodyPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents headerLayout As TableLayoutPanel
    Friend WithEvents tlpDocumentHeader As TableLayoutPanel
    Friend WithEvents tlpSupplierHeader As TableLayoutPanel
    Friend WithEvents invoiceLinesCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents gp_customer As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents txt_supp_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_supp_name As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents txt_lpo_date As PrisaVex.MaskedBoX
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As PrisaVex.MaskedBoX
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents UsrDocumentTransactions2 As PrisaVex.UsrDocumentTransactions
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents cmb_location As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents lbl_payment_method As Label
    Friend WithEvents cmb_payment As ComboBox
    Friend WithEvents btn_change_payment_method As ToolStripButton
End Class
