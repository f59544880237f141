<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_account_journal_summary_report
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
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.dateRangeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.partyLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.accountLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_acc_ref = New System.Windows.Forms.TextBox()
        Me.gridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.summaryActionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.totalsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_debit = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_credit = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_close_balance = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnPrintStatementLayout = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.dateRangeLayout.SuspendLayout()
        Me.partyLayout.SuspendLayout()
        Me.accountLayout.SuspendLayout()
        Me.gridCard.BodyPanel.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.summaryActionBar.LeftPanel.SuspendLayout()
        Me.summaryActionBar.RightPanel.SuspendLayout()
        Me.totalsLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.Panel4, 0, 0)
        Me.mainLayout.Controls.Add(Me.gridCard, 0, 1)
        Me.mainLayout.Controls.Add(Me.Panel3, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1291, 650)
        Me.mainLayout.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.AccessibleName = "Report filters"
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.filterLayout)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(12, 12)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.Panel4.MinimumSize = New System.Drawing.Size(760, 112)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(12)
        Me.Panel4.Size = New System.Drawing.Size(1267, 118)
        Me.Panel4.TabIndex = 0
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 1
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Controls.Add(Me.dateRangeLayout, 0, 0)
        Me.filterLayout.Controls.Add(Me.partyLayout, 0, 1)
        Me.filterLayout.Controls.Add(Me.accountLayout, 0, 2)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(12, 12)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 3
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.filterLayout.Size = New System.Drawing.Size(1243, 94)
        Me.filterLayout.TabIndex = 0
        '
        'dateRangeLayout
        '
        Me.dateRangeLayout.ColumnCount = 4
        Me.dateRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.dateRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.dateRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.dateRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.dateRangeLayout.Controls.Add(Me.Label1, 0, 0)
        Me.dateRangeLayout.Controls.Add(Me.DateTimePicker1, 1, 0)
        Me.dateRangeLayout.Controls.Add(Me.Label2, 2, 0)
        Me.dateRangeLayout.Controls.Add(Me.DateTimePicker2, 3, 0)
        Me.dateRangeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateRangeLayout.Location = New System.Drawing.Point(0, 0)
        Me.dateRangeLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.dateRangeLayout.Name = "dateRangeLayout"
        Me.dateRangeLayout.RowCount = 1
        Me.dateRangeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dateRangeLayout.Size = New System.Drawing.Size(1243, 32)
        Me.dateRangeLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.AccessibleName = "From date"
        Me.DateTimePicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(104, 3)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(0, 3, 12, 0)
        Me.DateTimePicker1.MaximumSize = New System.Drawing.Size(360, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(360, 22)
        Me.DateTimePicker1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.DateTimePicker1, "From date")
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(629, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.AccessibleName = "To date"
        Me.DateTimePicker2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(717, 3)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.DateTimePicker2.MaximumSize = New System.Drawing.Size(360, 24)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(360, 22)
        Me.DateTimePicker2.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.DateTimePicker2, "To date")
        '
        'partyLayout
        '
        Me.partyLayout.ColumnCount = 5
        Me.partyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.partyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 158.0!))
        Me.partyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.partyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.partyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 176.0!))
        Me.partyLayout.Controls.Add(Me.Label6, 0, 0)
        Me.partyLayout.Controls.Add(Me.txt_code, 1, 0)
        Me.partyLayout.Controls.Add(Me.txt_name, 2, 0)
        Me.partyLayout.Controls.Add(Me.Button3, 3, 0)
        Me.partyLayout.Controls.Add(Me.lbl_receipt_voucher, 4, 0)
        Me.partyLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.partyLayout.Location = New System.Drawing.Point(0, 32)
        Me.partyLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.partyLayout.Name = "partyLayout"
        Me.partyLayout.RowCount = 1
        Me.partyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.partyLayout.Size = New System.Drawing.Size(1243, 36)
        Me.partyLayout.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 36)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Looking For"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_code
        '
        Me.txt_code.AccessibleName = "Selected customer code"
        Me.txt_code.BackColor = System.Drawing.Color.White
        Me.txt_code.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_code.Location = New System.Drawing.Point(104, 5)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(0, 5, 6, 0)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(152, 22)
        Me.txt_code.TabIndex = 2
        '
        'txt_name
        '
        Me.txt_name.AccessibleName = "Selected customer name"
        Me.txt_name.BackColor = System.Drawing.Color.White
        Me.txt_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_name.Location = New System.Drawing.Point(262, 5)
        Me.txt_name.Margin = New System.Windows.Forms.Padding(0, 5, 6, 0)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.ReadOnly = True
        Me.txt_name.Size = New System.Drawing.Size(747, 22)
        Me.txt_name.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.AccessibleName = "Find customer"
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(1015, 3)
        Me.Button3.Margin = New System.Windows.Forms.Padding(0, 3, 8, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(44, 30)
        Me.Button3.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Button3, "Find customer")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AccessibleName = "Open receipt voucher"
        Me.lbl_receipt_voucher.AutoEllipsis = True
        Me.lbl_receipt_voucher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(1067, 0)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(176, 36)
        Me.lbl_receipt_voucher.TabIndex = 5
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        Me.lbl_receipt_voucher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lbl_receipt_voucher, "Open receipt voucher")
        '
        'accountLayout
        '
        Me.accountLayout.ColumnCount = 3
        Me.accountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.accountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.accountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.accountLayout.Controls.Add(Me.Label7, 0, 0)
        Me.accountLayout.Controls.Add(Me.txt_acc_ref, 1, 0)
        Me.accountLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.accountLayout.Location = New System.Drawing.Point(0, 68)
        Me.accountLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.accountLayout.Name = "accountLayout"
        Me.accountLayout.RowCount = 1
        Me.accountLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.accountLayout.Size = New System.Drawing.Size(1243, 32)
        Me.accountLayout.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoEllipsis = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 32)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Account"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_acc_ref
        '
        Me.txt_acc_ref.AccessibleName = "Selected account reference"
        Me.txt_acc_ref.BackColor = System.Drawing.Color.White
        Me.txt_acc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_acc_ref.Location = New System.Drawing.Point(104, 5)
        Me.txt_acc_ref.Margin = New System.Windows.Forms.Padding(0, 5, 6, 0)
        Me.txt_acc_ref.Name = "txt_acc_ref"
        Me.txt_acc_ref.ReadOnly = True
        Me.txt_acc_ref.Size = New System.Drawing.Size(214, 22)
        Me.txt_acc_ref.TabIndex = 6
        '
        'gridCard
        '
        Me.gridCard.AccessibleName = "Account journal summary results"
        Me.gridCard.BackColor = System.Drawing.Color.White
        '
        'gridCard.BodyPanel
        '
        Me.gridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.gridCard.BodyPanel.Controls.Add(Me.DataGridView1)
        Me.gridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.gridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.gridCard.BodyPanel.Name = "contentPanel"
        Me.gridCard.BodyPanel.Size = New System.Drawing.Size(1263, 382)
        Me.gridCard.BodyPanel.TabIndex = 1
        Me.gridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gridCard.Location = New System.Drawing.Point(12, 140)
        Me.gridCard.Margin = New System.Windows.Forms.Padding(0)
        Me.gridCard.MinimumSize = New System.Drawing.Size(760, 300)
        Me.gridCard.Name = "gridCard"
        Me.gridCard.Size = New System.Drawing.Size(1267, 428)
        Me.gridCard.SummaryText = "Records: 0"
        Me.gridCard.TabIndex = 1
        Me.gridCard.Title = "Journal Summary"
        '
        'DataGridView1
        '
        Me.DataGridView1.AccessibleName = "Account journal summary transaction rows"
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1263, 382)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.AccessibleName = "Report totals and actions"
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.summaryActionBar)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(12, 578)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel3.MinimumSize = New System.Drawing.Size(760, 58)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.Panel3.Size = New System.Drawing.Size(1267, 60)
        Me.Panel3.TabIndex = 2
        '
        'summaryActionBar
        '
        Me.summaryActionBar.AccessibleName = "Report totals action bar"
        Me.summaryActionBar.BackColor = System.Drawing.Color.White
        Me.summaryActionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryActionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'summaryActionBar.LeftPanel
        '
        Me.summaryActionBar.LeftPanel.Controls.Add(Me.totalsLayout)
        Me.summaryActionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryActionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.summaryActionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryActionBar.LeftPanel.Name = "leftFlow"
        Me.summaryActionBar.LeftPanel.Size = New System.Drawing.Size(965, 44)
        Me.summaryActionBar.LeftPanel.TabIndex = 0
        Me.summaryActionBar.LeftPanel.WrapContents = False
        Me.summaryActionBar.Location = New System.Drawing.Point(12, 8)
        Me.summaryActionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryActionBar.Name = "summaryActionBar"
        '
        'summaryActionBar.RightPanel
        '
        Me.summaryActionBar.RightPanel.AutoSize = True
        Me.summaryActionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.summaryActionBar.RightPanel.Controls.Add(Me.Button1)
        Me.summaryActionBar.RightPanel.Controls.Add(Me.btnPrintStatementLayout)
        Me.summaryActionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryActionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.summaryActionBar.RightPanel.Location = New System.Drawing.Point(965, 0)
        Me.summaryActionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryActionBar.RightPanel.Name = "rightFlow"
        Me.summaryActionBar.RightPanel.Size = New System.Drawing.Size(278, 44)
        Me.summaryActionBar.RightPanel.TabIndex = 1
        Me.summaryActionBar.RightPanel.WrapContents = False
        Me.summaryActionBar.Size = New System.Drawing.Size(1243, 44)
        Me.summaryActionBar.TabIndex = 0
        Me.summaryActionBar.TabStop = False
        '
        'totalsLayout
        '
        Me.totalsLayout.ColumnCount = 6
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.totalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 391.0!))
        Me.totalsLayout.Controls.Add(Me.Label4, 0, 0)
        Me.totalsLayout.Controls.Add(Me.txt_debit, 1, 0)
        Me.totalsLayout.Controls.Add(Me.Label5, 2, 0)
        Me.totalsLayout.Controls.Add(Me.txt_credit, 3, 0)
        Me.totalsLayout.Controls.Add(Me.Label3, 4, 0)
        Me.totalsLayout.Controls.Add(Me.txt_close_balance, 5, 0)
        Me.totalsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.totalsLayout.Location = New System.Drawing.Point(0, 0)
        Me.totalsLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.totalsLayout.Name = "totalsLayout"
        Me.totalsLayout.RowCount = 1
        Me.totalsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.totalsLayout.Size = New System.Drawing.Size(965, 0)
        Me.totalsLayout.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 1)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Total Debit"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_debit
        '
        Me.txt_debit.AccessibleName = "Total debit"
        Me.txt_debit.BackColor = System.Drawing.Color.White
        Me.txt_debit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_debit.Location = New System.Drawing.Point(83, 10)
        Me.txt_debit.Margin = New System.Windows.Forms.Padding(0, 10, 16, 0)
        Me.txt_debit.Name = "txt_debit"
        Me.txt_debit.ReadOnly = True
        Me.txt_debit.Size = New System.Drawing.Size(134, 22)
        Me.txt_debit.TabIndex = 7
        Me.txt_debit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoEllipsis = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(233, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 1)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Total Credit"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_credit
        '
        Me.txt_credit.AccessibleName = "Total credit"
        Me.txt_credit.BackColor = System.Drawing.Color.White
        Me.txt_credit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_credit.Location = New System.Drawing.Point(320, 10)
        Me.txt_credit.Margin = New System.Windows.Forms.Padding(0, 10, 16, 0)
        Me.txt_credit.Name = "txt_credit"
        Me.txt_credit.ReadOnly = True
        Me.txt_credit.Size = New System.Drawing.Size(134, 22)
        Me.txt_credit.TabIndex = 8
        Me.txt_credit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(470, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 1)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Close Balance"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_close_balance
        '
        Me.txt_close_balance.AccessibleName = "Close balance"
        Me.txt_close_balance.BackColor = System.Drawing.Color.White
        Me.txt_close_balance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_close_balance.Location = New System.Drawing.Point(574, 10)
        Me.txt_close_balance.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.txt_close_balance.Name = "txt_close_balance"
        Me.txt_close_balance.ReadOnly = True
        Me.txt_close_balance.Size = New System.Drawing.Size(391, 22)
        Me.txt_close_balance.TabIndex = 9
        Me.txt_close_balance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Print journal summary report"
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Image = My.Resources.Resources.Printer
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(158, 1)
        Me.Button1.Margin = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.Button1.MinimumSize = New System.Drawing.Size(120, 38)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.Button1.Size = New System.Drawing.Size(120, 38)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Print"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button1, "Print journal summary")
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btnPrintStatementLayout
        '
        Me.btnPrintStatementLayout.AccessibleName = "Print statement layout"
        Me.btnPrintStatementLayout.BackColor = System.Drawing.Color.White
        Me.btnPrintStatementLayout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrintStatementLayout.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnPrintStatementLayout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintStatementLayout.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPrintStatementLayout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnPrintStatementLayout.Location = New System.Drawing.Point(6, 1)
        Me.btnPrintStatementLayout.Margin = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.btnPrintStatementLayout.MinimumSize = New System.Drawing.Size(146, 38)
        Me.btnPrintStatementLayout.Name = "btnPrintStatementLayout"
        Me.btnPrintStatementLayout.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnPrintStatementLayout.Size = New System.Drawing.Size(146, 38)
        Me.btnPrintStatementLayout.TabIndex = 11
        Me.btnPrintStatementLayout.Text = "Print Statement"
        Me.ToolTip1.SetToolTip(Me.btnPrintStatementLayout, "Print customer statement layout")
        Me.btnPrintStatementLayout.UseVisualStyleBackColor = False
        '
        'frm_account_journal_summary_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1291, 650)
        Me.Controls.Add(Me.mainLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(980, 640)
        Me.Name = "frm_account_journal_summary_report"
        Me.Text = "Account Journal Summary"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mainLayout.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.dateRangeLayout.ResumeLayout(False)
        Me.partyLayout.ResumeLayout(False)
        Me.partyLayout.PerformLayout()
        Me.accountLayout.ResumeLayout(False)
        Me.accountLayout.PerformLayout()
        Me.gridCard.BodyPanel.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.summaryActionBar.LeftPanel.ResumeLayout(False)
        Me.summaryActionBar.RightPanel.ResumeLayout(False)
        Me.totalsLayout.ResumeLayout(False)
        Me.totalsLayout.PerformLayout()
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents dateRangeLayout As TableLayoutPanel
    Friend WithEvents partyLayout As TableLayoutPanel
    Friend WithEvents accountLayout As TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents gridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As Panel
    Friend WithEvents summaryActionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents totalsLayout As TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_close_balance As System.Windows.Forms.TextBox
    Friend WithEvents txt_credit As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_debit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_acc_ref As System.Windows.Forms.TextBox
    Friend WithEvents txt_name As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lbl_receipt_voucher As System.Windows.Forms.LinkLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnPrintStatementLayout As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
