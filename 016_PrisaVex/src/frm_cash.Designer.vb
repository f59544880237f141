Imports MaxBootstrapWinFormsControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_cash
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.ToolStripButton1 = New System.Windows.Forms.Button()
        Me.closebutton = New System.Windows.Forms.Button()
        Me.detailCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.formLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_id = New System.Windows.Forms.TextBox()
        Me.paymentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPaymentList = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.ListBox1 = New MyListBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.amountLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_descr = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.detailCard.BodyPanel.SuspendLayout()
        Me.formLayout.SuspendLayout()
        Me.paymentLayout.SuspendLayout()
        Me.amountLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.detailCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(900, 560)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Cash drawer transaction actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(312, 42)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(720, 56)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btn_save)
        Me.actionBar.RightPanel.Controls.Add(Me.Button16)
        Me.actionBar.RightPanel.Controls.Add(Me.Button15)
        Me.actionBar.RightPanel.Controls.Add(Me.ToolStripButton1)
        Me.actionBar.RightPanel.Controls.Add(Me.closebutton)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(312, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(540, 42)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(876, 58)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(360, 40)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 24)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(360, 16)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Post manual cash in and cash out movements for the active shift."
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(360, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Cash Drawer Transactions"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_save
        '
        Me.btn_save.AccessibleName = "Save cash drawer transaction"
        Me.btn_save.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btn_save.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_save.FlatAppearance.BorderSize = 0
        Me.btn_save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_save.ForeColor = System.Drawing.Color.White
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.Location = New System.Drawing.Point(436, 0)
        Me.btn_save.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btn_save.MinimumSize = New System.Drawing.Size(104, 40)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btn_save.Size = New System.Drawing.Size(104, 40)
        Me.btn_save.TabIndex = 0
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_save.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btn_save, "Save cash transaction")
        Me.btn_save.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.AccessibleName = "New cash drawer transaction"
        Me.Button16.BackColor = System.Drawing.Color.White
        Me.Button16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button16.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.Location = New System.Drawing.Point(328, 0)
        Me.Button16.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Button16.MinimumSize = New System.Drawing.Size(104, 40)
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.Button16.Size = New System.Drawing.Size(104, 40)
        Me.Button16.TabIndex = 1
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button16.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button16, "Start a new cash transaction")
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.AccessibleName = "Print saved cash drawer transaction"
        Me.Button15.BackColor = System.Drawing.Color.White
        Me.Button15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button15.Enabled = False
        Me.Button15.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.Location = New System.Drawing.Point(220, 0)
        Me.Button15.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Button15.MinimumSize = New System.Drawing.Size(104, 40)
        Me.Button15.Name = "Button15"
        Me.Button15.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.Button15.Size = New System.Drawing.Size(104, 40)
        Me.Button15.TabIndex = 2
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button15, "Print the saved transaction")
        Me.Button15.UseVisualStyleBackColor = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AccessibleName = "Open cash drawer transaction report"
        Me.ToolStripButton1.BackColor = System.Drawing.Color.White
        Me.ToolStripButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolStripButton1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.ToolStripButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.ToolStripButton1.Image = My.Resources.Resources.icons8_edit_property_32
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton1.Location = New System.Drawing.Point(102, 0)
        Me.ToolStripButton1.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.ToolStripButton1.MinimumSize = New System.Drawing.Size(114, 40)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.ToolStripButton1.Size = New System.Drawing.Size(114, 40)
        Me.ToolStripButton1.TabIndex = 3
        Me.ToolStripButton1.Text = "Report"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ToolStripButton1, "Open cash transaction report")
        Me.ToolStripButton1.UseVisualStyleBackColor = False
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close cash drawer transaction form"
        Me.closebutton.BackColor = System.Drawing.Color.White
        Me.closebutton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.closebutton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.closebutton.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.closebutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.closebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.Location = New System.Drawing.Point(4, 0)
        Me.closebutton.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.closebutton.MinimumSize = New System.Drawing.Size(86, 40)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.closebutton.Size = New System.Drawing.Size(86, 40)
        Me.closebutton.TabIndex = 4
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.closebutton, "Close")
        Me.closebutton.UseVisualStyleBackColor = False
        '
        'detailCard
        '
        Me.detailCard.AccessibleName = "Cash drawer transaction details"
        Me.detailCard.BackColor = System.Drawing.Color.White
        Me.detailCard.BodyBackColor = System.Drawing.Color.White
        '
        'detailCard.BodyPanel
        '
        Me.detailCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.detailCard.BodyPanel.Controls.Add(Me.formLayout)
        Me.detailCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.detailCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.detailCard.BodyPanel.Name = "contentPanel"
        Me.detailCard.BodyPanel.Size = New System.Drawing.Size(862, 424)
        Me.detailCard.BodyPanel.TabIndex = 1
        Me.detailCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.detailCard.CardBackColor = System.Drawing.Color.White
        Me.detailCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.detailCard.Location = New System.Drawing.Point(12, 80)
        Me.detailCard.Margin = New System.Windows.Forms.Padding(0)
        Me.detailCard.MinimumSize = New System.Drawing.Size(720, 420)
        Me.detailCard.Name = "detailCard"
        Me.detailCard.Size = New System.Drawing.Size(876, 468)
        Me.detailCard.TabIndex = 1
        Me.detailCard.Title = "Transaction Details"
        Me.detailCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'formLayout
        '
        Me.formLayout.BackColor = System.Drawing.Color.White
        Me.formLayout.ColumnCount = 4
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.formLayout.Controls.Add(Me.Label6, 0, 0)
        Me.formLayout.Controls.Add(Me.ComboBox1, 1, 0)
        Me.formLayout.Controls.Add(Me.Label1, 2, 0)
        Me.formLayout.Controls.Add(Me.txt_doc_id, 3, 0)
        Me.formLayout.Controls.Add(Me.paymentLayout, 0, 1)
        Me.formLayout.Controls.Add(Me.Label4, 0, 2)
        Me.formLayout.Controls.Add(Me.amountLayout, 1, 2)
        Me.formLayout.Controls.Add(Me.Label2, 0, 3)
        Me.formLayout.Controls.Add(Me.txt_descr, 1, 3)
        Me.formLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.formLayout.Location = New System.Drawing.Point(0, 0)
        Me.formLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.formLayout.Name = "formLayout"
        Me.formLayout.RowCount = 4
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 174.0!))
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.formLayout.Size = New System.Drawing.Size(862, 424)
        Me.formLayout.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 56)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Doc. Type"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.AccessibleName = "Cash transaction document type"
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Tahoma", 14.0!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Cash Out", "Cash In"})
        Me.ComboBox1.Location = New System.Drawing.Point(126, 11)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 11, 14, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(300, 31)
        Me.ComboBox1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Select cash in or cash out")
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(443, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 56)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Doc. ID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doc_id
        '
        Me.txt_doc_id.AccessibleName = "Saved cash transaction document ID"
        Me.txt_doc_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txt_doc_id.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doc_id.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.txt_doc_id.Location = New System.Drawing.Point(548, 12)
        Me.txt_doc_id.Margin = New System.Windows.Forms.Padding(4, 12, 4, 4)
        Me.txt_doc_id.Name = "txt_doc_id"
        Me.txt_doc_id.ReadOnly = True
        Me.txt_doc_id.Size = New System.Drawing.Size(310, 27)
        Me.txt_doc_id.TabIndex = 1
        Me.txt_doc_id.TabStop = False
        Me.txt_doc_id.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txt_doc_id, "Generated after saving")
        '
        'paymentLayout
        '
        Me.paymentLayout.ColumnCount = 3
        Me.formLayout.SetColumnSpan(Me.paymentLayout, 4)
        Me.paymentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.paymentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paymentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.paymentLayout.Controls.Add(Me.lblPaymentList, 0, 0)
        Me.paymentLayout.Controls.Add(Me.Button7, 0, 1)
        Me.paymentLayout.Controls.Add(Me.ListBox1, 1, 1)
        Me.paymentLayout.Controls.Add(Me.Button8, 2, 1)
        Me.paymentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentLayout.Location = New System.Drawing.Point(0, 62)
        Me.paymentLayout.Margin = New System.Windows.Forms.Padding(0, 6, 0, 8)
        Me.paymentLayout.Name = "paymentLayout"
        Me.paymentLayout.RowCount = 2
        Me.paymentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.paymentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paymentLayout.Size = New System.Drawing.Size(862, 160)
        Me.paymentLayout.TabIndex = 2
        '
        'lblPaymentList
        '
        Me.paymentLayout.SetColumnSpan(Me.lblPaymentList, 3)
        Me.lblPaymentList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPaymentList.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblPaymentList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblPaymentList.Location = New System.Drawing.Point(3, 0)
        Me.lblPaymentList.Name = "lblPaymentList"
        Me.lblPaymentList.Size = New System.Drawing.Size(856, 28)
        Me.lblPaymentList.TabIndex = 0
        Me.lblPaymentList.Text = "Transaction Name"
        Me.lblPaymentList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button7
        '
        Me.Button7.AccessibleName = "Previous transaction type"
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button7.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Image = My.Resources.Resources.Fleche_Bas_2
        Me.Button7.Location = New System.Drawing.Point(0, 28)
        Me.Button7.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(50, 132)
        Me.Button7.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Button7, "Previous transaction type")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.AccessibleName = "Cash transaction type list"
        Me.ListBox1.BackColor = System.Drawing.Color.White
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.ColumnWidth = 150
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ListBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.ItemHeight = 64
        Me.ListBox1.Location = New System.Drawing.Point(56, 28)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ShowScrollbar = True
        Me.ListBox1.Size = New System.Drawing.Size(750, 132)
        Me.ListBox1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ListBox1, "Select the configured cash transaction name")
        '
        'Button8
        '
        Me.Button8.AccessibleName = "Next transaction type"
        Me.Button8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button8.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Image = My.Resources.Resources.Fleche_Haut_2
        Me.Button8.Location = New System.Drawing.Point(812, 28)
        Me.Button8.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(50, 132)
        Me.Button8.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Button8, "Next transaction type")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(3, 230)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 60)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Amount"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'amountLayout
        '
        Me.amountLayout.ColumnCount = 2
        Me.formLayout.SetColumnSpan(Me.amountLayout, 3)
        Me.amountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.amountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.amountLayout.Controls.Add(Me.txt_amt, 0, 0)
        Me.amountLayout.Controls.Add(Me.lbl_currency, 1, 0)
        Me.amountLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.amountLayout.Location = New System.Drawing.Point(122, 238)
        Me.amountLayout.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.amountLayout.Name = "amountLayout"
        Me.amountLayout.RowCount = 1
        Me.amountLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.amountLayout.Size = New System.Drawing.Size(740, 44)
        Me.amountLayout.TabIndex = 3
        '
        'txt_amt
        '
        Me.txt_amt.AccessibleName = "Cash transaction amount"
        Me.txt_amt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_amt.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.txt_amt.Location = New System.Drawing.Point(4, 4)
        Me.txt_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.Size = New System.Drawing.Size(620, 33)
        Me.txt_amt.TabIndex = 0
        Me.txt_amt.Text = "0.00"
        Me.txt_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt_amt, "Enter transaction amount")
        '
        'lbl_currency
        '
        Me.lbl_currency.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lbl_currency.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_currency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_currency.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_currency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.lbl_currency.Location = New System.Drawing.Point(632, 4)
        Me.lbl_currency.Margin = New System.Windows.Forms.Padding(4)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(104, 36)
        Me.lbl_currency.TabIndex = 1
        Me.lbl_currency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(3, 290)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 134)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Note"
        '
        'txt_descr
        '
        Me.txt_descr.AccessibleName = "Cash transaction note"
        Me.txt_descr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.formLayout.SetColumnSpan(Me.txt_descr, 3)
        Me.txt_descr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_descr.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.txt_descr.Location = New System.Drawing.Point(126, 294)
        Me.txt_descr.Margin = New System.Windows.Forms.Padding(4, 4, 0, 0)
        Me.txt_descr.MaxLength = 200
        Me.txt_descr.Multiline = True
        Me.txt_descr.Name = "txt_descr"
        Me.txt_descr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_descr.Size = New System.Drawing.Size(736, 130)
        Me.txt_descr.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txt_descr, "Optional note printed with the transaction")
        '
        'frm_cash
        '
        Me.AcceptButton = Me.btn_save
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.closebutton
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(780, 520)
        Me.Name = "frm_cash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cash Drawer Transactions"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.detailCard.BodyPanel.ResumeLayout(False)
        Me.formLayout.ResumeLayout(False)
        Me.formLayout.PerformLayout()
        Me.paymentLayout.ResumeLayout(False)
        Me.amountLayout.ResumeLayout(False)
        Me.amountLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btn_save As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents ToolStripButton1 As Button
    Friend WithEvents closebutton As Button
    Friend WithEvents detailCard As usrBsCard
    Friend WithEvents formLayout As TableLayoutPanel
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_id As TextBox
    Friend WithEvents paymentLayout As TableLayoutPanel
    Friend WithEvents lblPaymentList As Label
    Friend WithEvents Button7 As Button
    Friend WithEvents ListBox1 As MyListBox
    Friend WithEvents Button8 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents amountLayout As TableLayoutPanel
    Friend WithEvents txt_amt As TextBox
    Friend WithEvents lbl_currency As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_descr As TextBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
