<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_expense_transactions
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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_new = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.btn_find = New System.Windows.Forms.ToolStripButton()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.documentScrollPanel = New System.Windows.Forms.Panel()
        Me.documentFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.txt_doc_ref = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.dt_doc_date = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.cmb_branch = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txt_Reference = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.cmb_ref_option = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.pic_other_ref = New System.Windows.Forms.PictureBox()
        Me.cmb_expesnes_list = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.cmb_payment = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txt_description = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txt_amt = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.cmb_currency = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txt_rate = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.cmb_tax_profile = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.lbl_vat_rate = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txt_vat_amt = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txt_net_price = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.pnl_bank = New System.Windows.Forms.Panel()
        Me.bankLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_cheques_ref = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.dt_cheque_date = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.mainLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.documentScrollPanel.SuspendLayout()
        Me.documentFieldsGrid.GridPanel.SuspendLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_bank.SuspendLayout()
        Me.bankLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 2
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1120, 620)
        Me.mainLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Expense transaction actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.ToolStrip1)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(1096, 56)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.MinimumSize = New System.Drawing.Size(580, 56)
        Me.actionBar.Name = "actionBar"
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(1096, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(1, 56)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1096, 56)
        Me.actionBar.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Expense transaction toolbar"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new, Me.btn_save, Me.btn_find, Me.btn_print, Me.btn_delete, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(580, 48)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1096, 48)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_new
        '
        Me.btn_new.AccessibleName = "Create new expense transaction"
        Me.btn_new.AutoSize = False
        Me.btn_new.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_new.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btn_new.Image = My.Resources.Resources._New
        Me.btn_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_new.Size = New System.Drawing.Size(92, 36)
        Me.btn_new.Text = "New"
        Me.btn_new.ToolTipText = "Start a new expense transaction"
        '
        'btn_save
        '
        Me.btn_save.AccessibleName = "Save expense transaction"
        Me.btn_save.AutoSize = False
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_save.Size = New System.Drawing.Size(92, 36)
        Me.btn_save.Text = "Save"
        Me.btn_save.ToolTipText = "Post and save the expense transaction"
        '
        'btn_find
        '
        Me.btn_find.AccessibleName = "Find expense transaction"
        Me.btn_find.AutoSize = False
        Me.btn_find.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_find.ForeColor = System.Drawing.Color.FromArgb(CType(CType(7, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.btn_find.Image = My.Resources.Resources.filefind
        Me.btn_find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_find.Size = New System.Drawing.Size(92, 36)
        Me.btn_find.Text = "Find"
        Me.btn_find.ToolTipText = "Find an existing expense transaction"
        '
        'btn_print
        '
        Me.btn_print.AccessibleName = "Print expense transaction"
        Me.btn_print.AutoSize = False
        Me.btn_print.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_print.Size = New System.Drawing.Size(92, 36)
        Me.btn_print.Text = "Print"
        Me.btn_print.ToolTipText = "Print the expense transaction"
        '
        'btn_delete
        '
        Me.btn_delete.AccessibleName = "Delete expense transaction"
        Me.btn_delete.AutoSize = False
        Me.btn_delete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.btn_delete.Image = My.Resources.Resources.Delete
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btn_delete.Size = New System.Drawing.Size(92, 36)
        Me.btn_delete.Text = "Delete"
        Me.btn_delete.ToolTipText = "Mark the expense transaction as deleted"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close expense transaction form"
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.AutoSize = False
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.closebutton.Size = New System.Drawing.Size(92, 36)
        Me.closebutton.Text = "Close"
        Me.closebutton.ToolTipText = "Close this form"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "Expense document header"
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.documentScrollPanel)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(1082, 488)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.MinimumSize = New System.Drawing.Size(760, 420)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1096, 532)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Title = "Document Header"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'documentScrollPanel
        '
        Me.documentScrollPanel.AutoScroll = True
        Me.documentScrollPanel.BackColor = System.Drawing.Color.White
        Me.documentScrollPanel.Controls.Add(Me.documentFieldsGrid)
        Me.documentScrollPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentScrollPanel.Location = New System.Drawing.Point(0, 0)
        Me.documentScrollPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.documentScrollPanel.Name = "documentScrollPanel"
        Me.documentScrollPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.documentScrollPanel.Size = New System.Drawing.Size(1082, 488)
        Me.documentScrollPanel.TabIndex = 0
        '
        'documentFieldsGrid
        '
        Me.documentFieldsGrid.AutoSize = True
        Me.documentFieldsGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.documentFieldsGrid.BackColor = System.Drawing.Color.White
        Me.documentFieldsGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.documentFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.documentFieldsGrid.Location = New System.Drawing.Point(2, 2)
        Me.documentFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.documentFieldsGrid.MinimumSize = New System.Drawing.Size(940, 520)
        Me.documentFieldsGrid.Name = "documentFieldsGrid"
        Me.documentFieldsGrid.Size = New System.Drawing.Size(1061, 520)
        Me.documentFieldsGrid.TabIndex = 0
        '
        'documentFieldsGrid.GridPanel
        '
        Me.documentFieldsGrid.GridPanel.AutoSize = True
        Me.documentFieldsGrid.GridPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.documentFieldsGrid.GridPanel.BackColor = System.Drawing.Color.White
        Me.documentFieldsGrid.GridPanel.ColumnCount = 12
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Clear()
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.documentFieldsGrid.GridPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.documentFieldsGrid.GridPanel.Location = New System.Drawing.Point(0, 0)
        Me.documentFieldsGrid.GridPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.documentFieldsGrid.GridPanel.MinimumSize = New System.Drawing.Size(940, 520)
        Me.documentFieldsGrid.GridPanel.Name = "fieldGrid"
        Me.documentFieldsGrid.GridPanel.Padding = New System.Windows.Forms.Padding(0)
        Me.documentFieldsGrid.GridPanel.RowCount = 7
        Me.documentFieldsGrid.GridPanel.RowStyles.Clear()
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_doc_ref, 0, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_doc_date, 3, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_branch, 6, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_Reference, 0, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_ref_option, 3, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.pic_other_ref, 5, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_expesnes_list, 6, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_payment, 0, 2)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_description, 6, 2)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_amt, 0, 3)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_currency, 3, 3)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_rate, 6, 3)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_tax_profile, 0, 4)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.lbl_vat_rate, 7, 4)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_vat_amt, 9, 4)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_net_price, 0, 5)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.pnl_bank, 0, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_doc_ref, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.dt_doc_date, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_branch, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_Reference, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_ref_option, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_expesnes_list, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_payment, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_description, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_amt, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_currency, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_rate, 6)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_tax_profile, 7)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.lbl_vat_rate, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_vat_amt, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_net_price, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.pnl_bank, 12)
        Me.documentFieldsGrid.GridPanel.Size = New System.Drawing.Size(1061, 520)
        Me.documentFieldsGrid.GridPanel.TabIndex = 0
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BackColor = System.Drawing.Color.White
        Me.txt_doc_ref.Caption = "Doc. Ref."
        Me.txt_doc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doc_ref.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_doc_ref.Location = New System.Drawing.Point(4, 4)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.MinimumSize = New System.Drawing.Size(160, 54)
        Me.txt_doc_ref.Multiline = False
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_doc_ref.Size = New System.Drawing.Size(256, 54)
        Me.txt_doc_ref.TabIndex = 1
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_doc_ref.UseSystemPasswordChar = False
        '
        'dt_doc_date
        '
        Me.dt_doc_date.BackColor = System.Drawing.Color.White
        Me.dt_doc_date.Caption = "Doc. Date"
        Me.dt_doc_date.Checked = True
        Me.dt_doc_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_doc_date.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_doc_date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_doc_date.Location = New System.Drawing.Point(268, 4)
        Me.dt_doc_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_doc_date.MinimumSize = New System.Drawing.Size(180, 54)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.ShowCheckBox = False
        Me.dt_doc_date.Size = New System.Drawing.Size(256, 54)
        Me.dt_doc_date.TabIndex = 0
        Me.dt_doc_date.Value = New Date(2026, 7, 17, 13, 19, 34, 907)
        '
        'cmb_branch
        '
        Me.cmb_branch.BackColor = System.Drawing.Color.White
        Me.cmb_branch.Caption = "Branch"
        Me.cmb_branch.DataSource = Nothing
        Me.cmb_branch.DisplayMember = ""
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(532, 4)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_branch.MinimumSize = New System.Drawing.Size(220, 54)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.SelectedIndex = -1
        Me.cmb_branch.SelectedItem = Nothing
        Me.cmb_branch.SelectedValue = Nothing
        Me.cmb_branch.Size = New System.Drawing.Size(525, 54)
        Me.cmb_branch.TabIndex = 2
        Me.cmb_branch.ValueMember = ""
        '
        'txt_Reference
        '
        Me.txt_Reference.BackColor = System.Drawing.Color.White
        Me.txt_Reference.Caption = "Reference"
        Me.txt_Reference.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_Reference.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_Reference.Location = New System.Drawing.Point(4, 62)
        Me.txt_Reference.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_Reference.MinimumSize = New System.Drawing.Size(160, 54)
        Me.txt_Reference.Multiline = False
        Me.txt_Reference.Name = "txt_Reference"
        Me.txt_Reference.ReadOnly = False
        Me.txt_Reference.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_Reference.Size = New System.Drawing.Size(256, 54)
        Me.txt_Reference.TabIndex = 3
        Me.txt_Reference.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_Reference.UseSystemPasswordChar = False
        '
        'cmb_ref_option
        '
        Me.cmb_ref_option.BackColor = System.Drawing.Color.White
        Me.cmb_ref_option.Caption = "Ref. Mode"
        Me.cmb_ref_option.DataSource = Nothing
        Me.cmb_ref_option.DisplayMember = ""
        Me.cmb_ref_option.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_ref_option.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ref_option.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_ref_option.FormattingEnabled = True
        Me.cmb_ref_option.Items.AddRange(New Object() {"Optional reference", "Required reference"})
        Me.cmb_ref_option.Location = New System.Drawing.Point(268, 62)
        Me.cmb_ref_option.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_ref_option.MinimumSize = New System.Drawing.Size(140, 54)
        Me.cmb_ref_option.Name = "cmb_ref_option"
        Me.cmb_ref_option.SelectedIndex = 0
        Me.cmb_ref_option.Size = New System.Drawing.Size(168, 54)
        Me.cmb_ref_option.TabIndex = 4
        Me.cmb_ref_option.ValueMember = ""
        '
        'pic_other_ref
        '
        Me.pic_other_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic_other_ref.Image = My.Resources.Resources.icons8_faq_32
        Me.pic_other_ref.Location = New System.Drawing.Point(444, 82)
        Me.pic_other_ref.Margin = New System.Windows.Forms.Padding(4, 24, 4, 4)
        Me.pic_other_ref.MaximumSize = New System.Drawing.Size(34, 30)
        Me.pic_other_ref.Name = "pic_other_ref"
        Me.pic_other_ref.Size = New System.Drawing.Size(34, 30)
        Me.pic_other_ref.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_other_ref.TabIndex = 5
        Me.pic_other_ref.TabStop = False
        Me.pic_other_ref.Visible = False
        '
        'cmb_expesnes_list
        '
        Me.cmb_expesnes_list.BackColor = System.Drawing.Color.White
        Me.cmb_expesnes_list.Caption = "Expenses"
        Me.cmb_expesnes_list.DataSource = Nothing
        Me.cmb_expesnes_list.DisplayMember = ""
        Me.cmb_expesnes_list.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_expesnes_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_expesnes_list.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_expesnes_list.FormattingEnabled = True
        Me.cmb_expesnes_list.Location = New System.Drawing.Point(532, 62)
        Me.cmb_expesnes_list.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_expesnes_list.MinimumSize = New System.Drawing.Size(220, 54)
        Me.cmb_expesnes_list.Name = "cmb_expesnes_list"
        Me.cmb_expesnes_list.SelectedIndex = -1
        Me.cmb_expesnes_list.SelectedItem = Nothing
        Me.cmb_expesnes_list.SelectedValue = Nothing
        Me.cmb_expesnes_list.Size = New System.Drawing.Size(525, 54)
        Me.cmb_expesnes_list.TabIndex = 5
        Me.cmb_expesnes_list.ValueMember = ""
        '
        'cmb_payment
        '
        Me.cmb_payment.BackColor = System.Drawing.Color.White
        Me.cmb_payment.Caption = "Payment"
        Me.cmb_payment.DataSource = Nothing
        Me.cmb_payment.DisplayMember = ""
        Me.cmb_payment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_payment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_payment.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_payment.FormattingEnabled = True
        Me.cmb_payment.Location = New System.Drawing.Point(4, 120)
        Me.cmb_payment.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_payment.MinimumSize = New System.Drawing.Size(220, 54)
        Me.cmb_payment.Name = "cmb_payment"
        Me.cmb_payment.SelectedIndex = -1
        Me.cmb_payment.SelectedItem = Nothing
        Me.cmb_payment.SelectedValue = Nothing
        Me.cmb_payment.Size = New System.Drawing.Size(520, 80)
        Me.cmb_payment.TabIndex = 6
        Me.cmb_payment.ValueMember = ""
        '
        'txt_description
        '
        Me.txt_description.BackColor = System.Drawing.Color.White
        Me.txt_description.Caption = "Description"
        Me.txt_description.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_description.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_description.Location = New System.Drawing.Point(532, 120)
        Me.txt_description.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_description.MinimumSize = New System.Drawing.Size(220, 86)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.ReadOnly = False
        Me.txt_description.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_description.Size = New System.Drawing.Size(525, 86)
        Me.txt_description.TabIndex = 7
        Me.txt_description.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_description.UseSystemPasswordChar = False
        '
        'txt_amt
        '
        Me.txt_amt.BackColor = System.Drawing.Color.White
        Me.txt_amt.Caption = "Amount"
        Me.txt_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_amt.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_amt.Location = New System.Drawing.Point(4, 208)
        Me.txt_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_amt.MinimumSize = New System.Drawing.Size(160, 54)
        Me.txt_amt.Multiline = False
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.ReadOnly = False
        Me.txt_amt.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_amt.Size = New System.Drawing.Size(256, 54)
        Me.txt_amt.TabIndex = 8
        Me.txt_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_amt.UseSystemPasswordChar = False
        '
        'cmb_currency
        '
        Me.cmb_currency.BackColor = System.Drawing.Color.White
        Me.cmb_currency.Caption = "Currency"
        Me.cmb_currency.DataSource = Nothing
        Me.cmb_currency.DisplayMember = ""
        Me.cmb_currency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(268, 208)
        Me.cmb_currency.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_currency.MinimumSize = New System.Drawing.Size(160, 54)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.SelectedIndex = -1
        Me.cmb_currency.SelectedItem = Nothing
        Me.cmb_currency.SelectedValue = Nothing
        Me.cmb_currency.Size = New System.Drawing.Size(256, 54)
        Me.cmb_currency.TabIndex = 9
        Me.cmb_currency.ValueMember = ""
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.White
        Me.txt_rate.Caption = "Rate"
        Me.txt_rate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_rate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_rate.Location = New System.Drawing.Point(532, 208)
        Me.txt_rate.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rate.MinimumSize = New System.Drawing.Size(120, 54)
        Me.txt_rate.Multiline = False
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = False
        Me.txt_rate.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_rate.Size = New System.Drawing.Size(168, 54)
        Me.txt_rate.TabIndex = 10
        Me.txt_rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_rate.UseSystemPasswordChar = False
        '
        'cmb_tax_profile
        '
        Me.cmb_tax_profile.BackColor = System.Drawing.Color.White
        Me.cmb_tax_profile.Caption = "Tax Profile"
        Me.cmb_tax_profile.DataSource = Nothing
        Me.cmb_tax_profile.DisplayMember = ""
        Me.cmb_tax_profile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_tax_profile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_tax_profile.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_tax_profile.FormattingEnabled = True
        Me.cmb_tax_profile.Location = New System.Drawing.Point(4, 266)
        Me.cmb_tax_profile.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_tax_profile.MinimumSize = New System.Drawing.Size(260, 54)
        Me.cmb_tax_profile.Name = "cmb_tax_profile"
        Me.cmb_tax_profile.SelectedIndex = -1
        Me.cmb_tax_profile.SelectedItem = Nothing
        Me.cmb_tax_profile.SelectedValue = Nothing
        Me.cmb_tax_profile.Size = New System.Drawing.Size(608, 54)
        Me.cmb_tax_profile.TabIndex = 12
        Me.cmb_tax_profile.ValueMember = ""
        '
        'lbl_vat_rate
        '
        Me.lbl_vat_rate.BackColor = System.Drawing.Color.White
        Me.lbl_vat_rate.Caption = "VAT Rate"
        Me.lbl_vat_rate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_vat_rate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lbl_vat_rate.Location = New System.Drawing.Point(620, 266)
        Me.lbl_vat_rate.Margin = New System.Windows.Forms.Padding(4)
        Me.lbl_vat_rate.MinimumSize = New System.Drawing.Size(120, 54)
        Me.lbl_vat_rate.Multiline = False
        Me.lbl_vat_rate.Name = "lbl_vat_rate"
        Me.lbl_vat_rate.ReadOnly = True
        Me.lbl_vat_rate.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.lbl_vat_rate.Size = New System.Drawing.Size(168, 54)
        Me.lbl_vat_rate.TabIndex = 13
        Me.lbl_vat_rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lbl_vat_rate.UseSystemPasswordChar = False
        '
        'txt_vat_amt
        '
        Me.txt_vat_amt.BackColor = System.Drawing.Color.White
        Me.txt_vat_amt.Caption = "VAT Amt"
        Me.txt_vat_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_vat_amt.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_vat_amt.Location = New System.Drawing.Point(796, 266)
        Me.txt_vat_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_vat_amt.MinimumSize = New System.Drawing.Size(160, 54)
        Me.txt_vat_amt.Multiline = False
        Me.txt_vat_amt.Name = "txt_vat_amt"
        Me.txt_vat_amt.ReadOnly = True
        Me.txt_vat_amt.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_vat_amt.Size = New System.Drawing.Size(261, 54)
        Me.txt_vat_amt.TabIndex = 14
        Me.txt_vat_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_vat_amt.UseSystemPasswordChar = False
        '
        'txt_net_price
        '
        Me.txt_net_price.BackColor = System.Drawing.Color.White
        Me.txt_net_price.Caption = "Total"
        Me.txt_net_price.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_net_price.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_net_price.Location = New System.Drawing.Point(4, 324)
        Me.txt_net_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_net_price.MinimumSize = New System.Drawing.Size(160, 54)
        Me.txt_net_price.Multiline = False
        Me.txt_net_price.Name = "txt_net_price"
        Me.txt_net_price.ReadOnly = True
        Me.txt_net_price.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_net_price.Size = New System.Drawing.Size(256, 54)
        Me.txt_net_price.TabIndex = 15
        Me.txt_net_price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_net_price.UseSystemPasswordChar = False
        '
        'pnl_bank
        '
        Me.pnl_bank.AutoSize = True
        Me.pnl_bank.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_bank.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnl_bank.Controls.Add(Me.bankLayout)
        Me.pnl_bank.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_bank.Location = New System.Drawing.Point(4, 382)
        Me.pnl_bank.Margin = New System.Windows.Forms.Padding(4, 4, 4, 0)
        Me.pnl_bank.MinimumSize = New System.Drawing.Size(0, 70)
        Me.pnl_bank.Name = "pnl_bank"
        Me.pnl_bank.Padding = New System.Windows.Forms.Padding(8)
        Me.pnl_bank.Size = New System.Drawing.Size(1053, 78)
        Me.pnl_bank.TabIndex = 16
        Me.pnl_bank.Visible = False
        '
        'bankLayout
        '
        Me.bankLayout.AutoSize = True
        Me.bankLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.bankLayout.ColumnCount = 2
        Me.bankLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.bankLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.bankLayout.Controls.Add(Me.txt_cheques_ref, 0, 0)
        Me.bankLayout.Controls.Add(Me.dt_cheque_date, 1, 0)
        Me.bankLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bankLayout.Location = New System.Drawing.Point(8, 8)
        Me.bankLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.bankLayout.Name = "bankLayout"
        Me.bankLayout.RowCount = 1
        Me.bankLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.bankLayout.Size = New System.Drawing.Size(1037, 62)
        Me.bankLayout.TabIndex = 0
        '
        'txt_cheques_ref
        '
        Me.txt_cheques_ref.BackColor = System.Drawing.Color.White
        Me.txt_cheques_ref.Caption = "Cheque Ref."
        Me.txt_cheques_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_cheques_ref.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_cheques_ref.Location = New System.Drawing.Point(4, 4)
        Me.txt_cheques_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cheques_ref.MinimumSize = New System.Drawing.Size(180, 54)
        Me.txt_cheques_ref.Multiline = False
        Me.txt_cheques_ref.Name = "txt_cheques_ref"
        Me.txt_cheques_ref.ReadOnly = False
        Me.txt_cheques_ref.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_cheques_ref.Size = New System.Drawing.Size(510, 54)
        Me.txt_cheques_ref.TabIndex = 0
        Me.txt_cheques_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_cheques_ref.UseSystemPasswordChar = False
        '
        'dt_cheque_date
        '
        Me.dt_cheque_date.BackColor = System.Drawing.Color.White
        Me.dt_cheque_date.Caption = "Cheque Date"
        Me.dt_cheque_date.Checked = True
        Me.dt_cheque_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_cheque_date.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_cheque_date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_cheque_date.Location = New System.Drawing.Point(522, 4)
        Me.dt_cheque_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_cheque_date.MinimumSize = New System.Drawing.Size(180, 54)
        Me.dt_cheque_date.Name = "dt_cheque_date"
        Me.dt_cheque_date.ShowCheckBox = False
        Me.dt_cheque_date.Size = New System.Drawing.Size(511, 54)
        Me.dt_cheque_date.TabIndex = 1
        Me.dt_cheque_date.Value = New Date(2026, 7, 17, 13, 19, 34, 990)
        '
        'frm_expense_transactions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1120, 620)
        Me.Controls.Add(Me.mainLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(980, 560)
        Me.Name = "frm_expense_transactions"
        Me.Text = "Expenses Transactions"
        Me.mainLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.documentFieldsGrid.GridPanel.ResumeLayout(False)
        Me.documentFieldsGrid.GridPanel.PerformLayout()
        Me.documentScrollPanel.ResumeLayout(False)
        Me.documentScrollPanel.PerformLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_bank.ResumeLayout(False)
        Me.pnl_bank.PerformLayout()
        Me.bankLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_print As ToolStripButton
    Friend WithEvents btn_find As ToolStripButton
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents documentScrollPanel As Panel
    Friend WithEvents documentFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents txt_doc_ref As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txt_description As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents dt_cheque_date As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents txt_cheques_ref As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txt_amt As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents pnl_bank As Panel
    Friend WithEvents bankLayout As TableLayoutPanel
    Friend WithEvents dt_doc_date As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents cmb_expesnes_list As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents cmb_currency As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents txt_rate As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txt_Reference As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents cmb_branch As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents pic_other_ref As PictureBox
    Friend WithEvents cmb_tax_profile As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents txt_vat_amt As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents lbl_vat_rate As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txt_net_price As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents cmb_ref_option As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents cmb_payment As MaxBootstrapWinFormsControls.usrBsComboField

End Class
