<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_status_screen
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
        Me.headerPanel = New System.Windows.Forms.Panel()
        Me.lblHeaderHint = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.leftLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.notificationToolbarHost = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.gridFooterPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGridSummary = New System.Windows.Forms.Label()
        Me.lblSelectionSummary = New System.Windows.Forms.Label()
        Me.sidebarLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_date = New System.Windows.Forms.Label()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.lbl_bill_no = New System.Windows.Forms.Label()
        Me.txt_bill_no = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_book_ref = New System.Windows.Forms.TextBox()
        Me.lbl_customer = New System.Windows.Forms.Label()
        Me.customerPickerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_cust_id = New System.Windows.Forms.TextBox()
        Me.btn_cust_name = New System.Windows.Forms.Button()
        Me.lbl_cust_mobile = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.filterButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRefreshFilters = New System.Windows.Forms.Button()
        Me.btnClearFilters = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.paymentFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.rd_any = New System.Windows.Forms.RadioButton()
        Me.rd_paid = New System.Windows.Forms.RadioButton()
        Me.rd_non_paid = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.statusActionLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpActions = New System.Windows.Forms.GroupBox()
        Me.actionLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.statusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.filterErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.headerPanel.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.leftLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gridFooterPanel.SuspendLayout()
        Me.sidebarLayout.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.customerPickerLayout.SuspendLayout()
        Me.filterButtonLayout.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.paymentFlow.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.statusActionLayout.SuspendLayout()
        Me.grpActions.SuspendLayout()
        Me.actionLayout.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        CType(Me.filterErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.headerPanel, 0, 0)
        Me.mainLayout.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.mainLayout.Controls.Add(Me.statusStrip, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1360, 760)
        Me.mainLayout.TabIndex = 0
        '
        'headerPanel
        '
        Me.headerPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.headerPanel.Controls.Add(Me.lblHeaderHint)
        Me.headerPanel.Controls.Add(Me.lblSubTitle)
        Me.headerPanel.Controls.Add(Me.lblTitle)
        Me.headerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerPanel.Location = New System.Drawing.Point(11, 11)
        Me.headerPanel.Name = "headerPanel"
        Me.headerPanel.Size = New System.Drawing.Size(1338, 60)
        Me.headerPanel.TabIndex = 0
        '
        'lblHeaderHint
        '
        Me.lblHeaderHint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeaderHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.lblHeaderHint.Location = New System.Drawing.Point(972, 11)
        Me.lblHeaderHint.Name = "lblHeaderHint"
        Me.lblHeaderHint.Size = New System.Drawing.Size(350, 38)
        Me.lblHeaderHint.TabIndex = 2
        Me.lblHeaderHint.Text = "Select orders, update their status, or send customer notifications."
        Me.lblHeaderHint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubTitle
        '
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lblSubTitle.Location = New System.Drawing.Point(15, 39)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(311, 15)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "Order progress, payment state and customer notifications"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(12, 6)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(393, 30)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Order Status && Customer Notifications"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(11, 77)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.leftLayout)
        Me.SplitContainer1.Panel1MinSize = 540
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.sidebarLayout)
        Me.SplitContainer1.Panel2MinSize = 326
        Me.SplitContainer1.Size = New System.Drawing.Size(1338, 646)
        Me.SplitContainer1.SplitterDistance = 988
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 1
        '
        'leftLayout
        '
        Me.leftLayout.BackColor = System.Drawing.Color.White
        Me.leftLayout.ColumnCount = 1
        Me.leftLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.leftLayout.Controls.Add(Me.notificationToolbarHost, 0, 0)
        Me.leftLayout.Controls.Add(Me.DataGridView1, 0, 1)
        Me.leftLayout.Controls.Add(Me.gridFooterPanel, 0, 2)
        Me.leftLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.leftLayout.Location = New System.Drawing.Point(0, 0)
        Me.leftLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.leftLayout.Name = "leftLayout"
        Me.leftLayout.RowCount = 3
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.leftLayout.Size = New System.Drawing.Size(988, 646)
        Me.leftLayout.TabIndex = 0
        '
        'notificationToolbarHost
        '
        Me.notificationToolbarHost.BackColor = System.Drawing.Color.White
        Me.notificationToolbarHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.notificationToolbarHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.notificationToolbarHost.Location = New System.Drawing.Point(0, 0)
        Me.notificationToolbarHost.Margin = New System.Windows.Forms.Padding(0)
        Me.notificationToolbarHost.Name = "notificationToolbarHost"
        Me.notificationToolbarHost.Size = New System.Drawing.Size(988, 52)
        Me.notificationToolbarHost.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(0, 52)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 32
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(988, 560)
        Me.DataGridView1.StandardTab = True
        Me.DataGridView1.TabIndex = 1
        '
        'gridFooterPanel
        '
        Me.gridFooterPanel.BackColor = System.Drawing.Color.White
        Me.gridFooterPanel.ColumnCount = 2
        Me.gridFooterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.gridFooterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.gridFooterPanel.Controls.Add(Me.lblGridSummary, 0, 0)
        Me.gridFooterPanel.Controls.Add(Me.lblSelectionSummary, 1, 0)
        Me.gridFooterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFooterPanel.Location = New System.Drawing.Point(0, 612)
        Me.gridFooterPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.gridFooterPanel.Name = "gridFooterPanel"
        Me.gridFooterPanel.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.gridFooterPanel.RowCount = 1
        Me.gridFooterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.gridFooterPanel.Size = New System.Drawing.Size(988, 34)
        Me.gridFooterPanel.TabIndex = 2
        '
        'lblGridSummary
        '
        Me.lblGridSummary.AutoEllipsis = True
        Me.lblGridSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGridSummary.ForeColor = System.Drawing.Color.DimGray
        Me.lblGridSummary.Location = New System.Drawing.Point(11, 0)
        Me.lblGridSummary.Name = "lblGridSummary"
        Me.lblGridSummary.Size = New System.Drawing.Size(577, 34)
        Me.lblGridSummary.TabIndex = 0
        Me.lblGridSummary.Text = "No orders loaded."
        Me.lblGridSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSelectionSummary
        '
        Me.lblSelectionSummary.AutoEllipsis = True
        Me.lblSelectionSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectionSummary.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblSelectionSummary.ForeColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(79, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.lblSelectionSummary.Location = New System.Drawing.Point(594, 0)
        Me.lblSelectionSummary.Name = "lblSelectionSummary"
        Me.lblSelectionSummary.Size = New System.Drawing.Size(383, 34)
        Me.lblSelectionSummary.TabIndex = 1
        Me.lblSelectionSummary.Text = "0 selected"
        Me.lblSelectionSummary.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sidebarLayout
        '
        Me.sidebarLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.sidebarLayout.ColumnCount = 1
        Me.sidebarLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.sidebarLayout.Controls.Add(Me.GroupBox3, 0, 0)
        Me.sidebarLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.sidebarLayout.Controls.Add(Me.GroupBox2, 0, 2)
        Me.sidebarLayout.Controls.Add(Me.grpActions, 0, 3)
        Me.sidebarLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.sidebarLayout.Location = New System.Drawing.Point(0, 0)
        Me.sidebarLayout.Name = "sidebarLayout"
        Me.sidebarLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.sidebarLayout.RowCount = 4
        Me.sidebarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 304.0!))
        Me.sidebarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.sidebarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.sidebarLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.sidebarLayout.Size = New System.Drawing.Size(344, 616)
        Me.sidebarLayout.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.filterLayout)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(8, 7, 8, 8)
        Me.GroupBox3.Size = New System.Drawing.Size(322, 298)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filters"
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 2
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Controls.Add(Me.lbl_date, 0, 0)
        Me.filterLayout.Controls.Add(Me.dt_from, 1, 0)
        Me.filterLayout.Controls.Add(Me.Label2, 0, 1)
        Me.filterLayout.Controls.Add(Me.dt_to, 1, 1)
        Me.filterLayout.Controls.Add(Me.Label1, 0, 2)
        Me.filterLayout.Controls.Add(Me.ComboBox1, 1, 2)
        Me.filterLayout.Controls.Add(Me.lbl_bill_no, 0, 3)
        Me.filterLayout.Controls.Add(Me.txt_bill_no, 1, 3)
        Me.filterLayout.Controls.Add(Me.Label3, 0, 4)
        Me.filterLayout.Controls.Add(Me.txt_book_ref, 1, 4)
        Me.filterLayout.Controls.Add(Me.lbl_customer, 0, 5)
        Me.filterLayout.Controls.Add(Me.customerPickerLayout, 1, 5)
        Me.filterLayout.Controls.Add(Me.lbl_cust_mobile, 0, 6)
        Me.filterLayout.Controls.Add(Me.txt_mobile, 1, 6)
        Me.filterLayout.Controls.Add(Me.filterButtonLayout, 0, 7)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.filterLayout.Location = New System.Drawing.Point(8, 23)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 8
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(306, 267)
        Me.filterLayout.TabIndex = 0
        '
        'lbl_date
        '
        Me.lbl_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_date.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lbl_date.Location = New System.Drawing.Point(3, 0)
        Me.lbl_date.Name = "lbl_date"
        Me.lbl_date.Size = New System.Drawing.Size(82, 31)
        Me.lbl_date.TabIndex = 0
        Me.lbl_date.Text = "From"
        Me.lbl_date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_from
        '
        Me.dt_from.CustomFormat = "dd/MMM/yyyy"
        Me.dt_from.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_from.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.dt_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_from.Location = New System.Drawing.Point(91, 4)
        Me.dt_from.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(212, 23)
        Me.dt_from.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(3, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 31)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_to
        '
        Me.dt_to.CustomFormat = "dd/MMM/yyyy"
        Me.dt_to.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_to.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.dt_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_to.Location = New System.Drawing.Point(91, 35)
        Me.dt_to.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(212, 23)
        Me.dt_to.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(3, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 31)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Order status"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(91, 66)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(212, 23)
        Me.ComboBox1.TabIndex = 5
        '
        'lbl_bill_no
        '
        Me.lbl_bill_no.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_bill_no.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lbl_bill_no.Location = New System.Drawing.Point(3, 93)
        Me.lbl_bill_no.Name = "lbl_bill_no"
        Me.lbl_bill_no.Size = New System.Drawing.Size(82, 31)
        Me.lbl_bill_no.TabIndex = 6
        Me.lbl_bill_no.Text = "Bill No."
        Me.lbl_bill_no.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_bill_no
        '
        Me.txt_bill_no.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_bill_no.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txt_bill_no.Location = New System.Drawing.Point(91, 97)
        Me.txt_bill_no.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.txt_bill_no.Name = "txt_bill_no"
        Me.txt_bill_no.Size = New System.Drawing.Size(212, 23)
        Me.txt_bill_no.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(3, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 31)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Book Ref."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_book_ref
        '
        Me.txt_book_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_book_ref.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txt_book_ref.Location = New System.Drawing.Point(91, 128)
        Me.txt_book_ref.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.txt_book_ref.Name = "txt_book_ref"
        Me.txt_book_ref.Size = New System.Drawing.Size(212, 23)
        Me.txt_book_ref.TabIndex = 9
        '
        'lbl_customer
        '
        Me.lbl_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_customer.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lbl_customer.Location = New System.Drawing.Point(3, 155)
        Me.lbl_customer.Name = "lbl_customer"
        Me.lbl_customer.Size = New System.Drawing.Size(82, 31)
        Me.lbl_customer.TabIndex = 10
        Me.lbl_customer.Text = "Customer"
        Me.lbl_customer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'customerPickerLayout
        '
        Me.customerPickerLayout.ColumnCount = 2
        Me.customerPickerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.customerPickerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.customerPickerLayout.Controls.Add(Me.txt_cust_id, 0, 0)
        Me.customerPickerLayout.Controls.Add(Me.btn_cust_name, 1, 0)
        Me.customerPickerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.customerPickerLayout.Location = New System.Drawing.Point(88, 155)
        Me.customerPickerLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.customerPickerLayout.Name = "customerPickerLayout"
        Me.customerPickerLayout.RowCount = 1
        Me.customerPickerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.customerPickerLayout.Size = New System.Drawing.Size(218, 31)
        Me.customerPickerLayout.TabIndex = 11
        '
        'txt_cust_id
        '
        Me.txt_cust_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_cust_id.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txt_cust_id.Location = New System.Drawing.Point(3, 4)
        Me.txt_cust_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.txt_cust_id.Name = "txt_cust_id"
        Me.txt_cust_id.Size = New System.Drawing.Size(126, 23)
        Me.txt_cust_id.TabIndex = 0
        '
        'btn_cust_name
        '
        Me.btn_cust_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_cust_name.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_cust_name.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btn_cust_name.Location = New System.Drawing.Point(135, 3)
        Me.btn_cust_name.Name = "btn_cust_name"
        Me.btn_cust_name.Size = New System.Drawing.Size(80, 25)
        Me.btn_cust_name.TabIndex = 1
        Me.btn_cust_name.Text = "Find..."
        Me.btn_cust_name.UseVisualStyleBackColor = True
        '
        'lbl_cust_mobile
        '
        Me.lbl_cust_mobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_cust_mobile.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lbl_cust_mobile.Location = New System.Drawing.Point(3, 186)
        Me.lbl_cust_mobile.Name = "lbl_cust_mobile"
        Me.lbl_cust_mobile.Size = New System.Drawing.Size(82, 31)
        Me.lbl_cust_mobile.TabIndex = 12
        Me.lbl_cust_mobile.Text = "Mobile"
        Me.lbl_cust_mobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_mobile
        '
        Me.txt_mobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_mobile.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txt_mobile.Location = New System.Drawing.Point(91, 190)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(212, 23)
        Me.txt_mobile.TabIndex = 13
        '
        'filterButtonLayout
        '
        Me.filterButtonLayout.ColumnCount = 2
        Me.filterLayout.SetColumnSpan(Me.filterButtonLayout, 2)
        Me.filterButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterButtonLayout.Controls.Add(Me.btnRefreshFilters, 0, 0)
        Me.filterButtonLayout.Controls.Add(Me.btnClearFilters, 1, 0)
        Me.filterButtonLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterButtonLayout.Location = New System.Drawing.Point(0, 220)
        Me.filterButtonLayout.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.filterButtonLayout.Name = "filterButtonLayout"
        Me.filterButtonLayout.RowCount = 1
        Me.filterButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterButtonLayout.Size = New System.Drawing.Size(306, 47)
        Me.filterButtonLayout.TabIndex = 14
        '
        'btnRefreshFilters
        '
        Me.btnRefreshFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRefreshFilters.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshFilters.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefreshFilters.Location = New System.Drawing.Point(3, 3)
        Me.btnRefreshFilters.Name = "btnRefreshFilters"
        Me.btnRefreshFilters.Size = New System.Drawing.Size(147, 41)
        Me.btnRefreshFilters.TabIndex = 0
        Me.btnRefreshFilters.Text = "Apply filters"
        Me.btnRefreshFilters.UseVisualStyleBackColor = True
        '
        'btnClearFilters
        '
        Me.btnClearFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearFilters.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearFilters.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnClearFilters.Location = New System.Drawing.Point(156, 3)
        Me.btnClearFilters.Name = "btnClearFilters"
        Me.btnClearFilters.Size = New System.Drawing.Size(147, 41)
        Me.btnClearFilters.TabIndex = 1
        Me.btnClearFilters.Text = "Clear"
        Me.btnClearFilters.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.paymentFlow)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 315)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(8, 6, 8, 8)
        Me.GroupBox1.Size = New System.Drawing.Size(322, 76)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Payment"
        '
        'paymentFlow
        '
        Me.paymentFlow.Controls.Add(Me.rd_any)
        Me.paymentFlow.Controls.Add(Me.rd_paid)
        Me.paymentFlow.Controls.Add(Me.rd_non_paid)
        Me.paymentFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentFlow.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.paymentFlow.Location = New System.Drawing.Point(8, 22)
        Me.paymentFlow.Name = "paymentFlow"
        Me.paymentFlow.Padding = New System.Windows.Forms.Padding(4, 7, 0, 0)
        Me.paymentFlow.Size = New System.Drawing.Size(306, 46)
        Me.paymentFlow.TabIndex = 0
        Me.paymentFlow.WrapContents = False
        '
        'rd_any
        '
        Me.rd_any.AutoSize = True
        Me.rd_any.Checked = True
        Me.rd_any.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rd_any.Location = New System.Drawing.Point(7, 10)
        Me.rd_any.Margin = New System.Windows.Forms.Padding(3, 3, 16, 3)
        Me.rd_any.Name = "rd_any"
        Me.rd_any.Size = New System.Drawing.Size(46, 19)
        Me.rd_any.TabIndex = 0
        Me.rd_any.TabStop = True
        Me.rd_any.Text = "Any"
        Me.rd_any.UseVisualStyleBackColor = True
        '
        'rd_paid
        '
        Me.rd_paid.AutoSize = True
        Me.rd_paid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rd_paid.Location = New System.Drawing.Point(72, 10)
        Me.rd_paid.Margin = New System.Windows.Forms.Padding(3, 3, 16, 3)
        Me.rd_paid.Name = "rd_paid"
        Me.rd_paid.Size = New System.Drawing.Size(48, 19)
        Me.rd_paid.TabIndex = 1
        Me.rd_paid.Text = "Paid"
        Me.rd_paid.UseVisualStyleBackColor = True
        '
        'rd_non_paid
        '
        Me.rd_non_paid.AutoSize = True
        Me.rd_non_paid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rd_non_paid.Location = New System.Drawing.Point(139, 10)
        Me.rd_non_paid.Name = "rd_non_paid"
        Me.rd_non_paid.Size = New System.Drawing.Size(76, 19)
        Me.rd_non_paid.TabIndex = 2
        Me.rd_non_paid.Text = "Non-paid"
        Me.rd_non_paid.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.statusActionLayout)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 397)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(8, 6, 8, 8)
        Me.GroupBox2.Size = New System.Drawing.Size(322, 98)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Change selected status"
        '
        'statusActionLayout
        '
        Me.statusActionLayout.ColumnCount = 2
        Me.statusActionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.statusActionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.statusActionLayout.Controls.Add(Me.Button2, 0, 0)
        Me.statusActionLayout.Controls.Add(Me.Button1, 1, 0)
        Me.statusActionLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.statusActionLayout.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.statusActionLayout.Location = New System.Drawing.Point(8, 22)
        Me.statusActionLayout.Name = "statusActionLayout"
        Me.statusActionLayout.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.statusActionLayout.RowCount = 1
        Me.statusActionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.statusActionLayout.Size = New System.Drawing.Size(306, 68)
        Me.statusActionLayout.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button2.Location = New System.Drawing.Point(3, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(147, 57)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Mark Ready"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.Location = New System.Drawing.Point(156, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(147, 57)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Mark Delivered"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'grpActions
        '
        Me.grpActions.BackColor = System.Drawing.Color.White
        Me.grpActions.Controls.Add(Me.actionLayout)
        Me.grpActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpActions.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpActions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpActions.Location = New System.Drawing.Point(11, 501)
        Me.grpActions.Name = "grpActions"
        Me.grpActions.Padding = New System.Windows.Forms.Padding(8, 6, 8, 8)
        Me.grpActions.Size = New System.Drawing.Size(322, 104)
        Me.grpActions.TabIndex = 3
        Me.grpActions.TabStop = False
        Me.grpActions.Text = "Actions"
        '
        'actionLayout
        '
        Me.actionLayout.ColumnCount = 2
        Me.actionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.actionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.actionLayout.Controls.Add(Me.CheckBox1, 0, 0)
        Me.actionLayout.Controls.Add(Me.CheckBox2, 1, 0)
        Me.actionLayout.Controls.Add(Me.CheckBox3, 0, 1)
        Me.actionLayout.Controls.Add(Me.Button3, 1, 1)
        Me.actionLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionLayout.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.actionLayout.Location = New System.Drawing.Point(8, 22)
        Me.actionLayout.Name = "actionLayout"
        Me.actionLayout.RowCount = 2
        Me.actionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.actionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.actionLayout.Size = New System.Drawing.Size(306, 74)
        Me.actionLayout.TabIndex = 0
        '
        'CheckBox1
        '
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(147, 31)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Select all"
        Me.CheckBox1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox2.AutoCheck = False
        Me.CheckBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox2.Location = New System.Drawing.Point(156, 3)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(147, 31)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Print list"
        Me.CheckBox2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox3.AutoCheck = False
        Me.CheckBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox3.Location = New System.Drawing.Point(3, 40)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(147, 31)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Print summary"
        Me.CheckBox3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Location = New System.Drawing.Point(156, 40)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(147, 31)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Close"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'statusStrip
        '
        Me.statusStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.statusStrip.Location = New System.Drawing.Point(8, 726)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(1344, 26)
        Me.statusStrip.SizingGrip = False
        Me.statusStrip.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1329, 21)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "Ready"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'filterErrorProvider
        '
        Me.filterErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.filterErrorProvider.ContainerControl = Me
        '
        'frm_status_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1360, 760)
        Me.Controls.Add(Me.mainLayout)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1100, 700)
        Me.Name = "frm_status_screen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Status and Customer Notifications"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.headerPanel.ResumeLayout(False)
        Me.headerPanel.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.leftLayout.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gridFooterPanel.ResumeLayout(False)
        Me.sidebarLayout.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.filterLayout.PerformLayout()
        Me.customerPickerLayout.ResumeLayout(False)
        Me.customerPickerLayout.PerformLayout()
        Me.filterButtonLayout.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.paymentFlow.ResumeLayout(False)
        Me.paymentFlow.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.statusActionLayout.ResumeLayout(False)
        Me.grpActions.ResumeLayout(False)
        Me.actionLayout.ResumeLayout(False)
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        CType(Me.filterErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents headerPanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubTitle As Label
    Friend WithEvents lblHeaderHint As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents leftLayout As TableLayoutPanel
    Friend WithEvents notificationToolbarHost As Panel
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents gridFooterPanel As TableLayoutPanel
    Friend WithEvents lblGridSummary As Label
    Friend WithEvents lblSelectionSummary As Label
    Friend WithEvents sidebarLayout As TableLayoutPanel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents txt_bill_no As TextBox
    Friend WithEvents lbl_bill_no As Label
    Friend WithEvents lbl_customer As Label
    Friend WithEvents lbl_cust_mobile As Label
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents btn_cust_name As Button
    Friend WithEvents txt_cust_id As TextBox
    Friend WithEvents lbl_date As Label
    Friend WithEvents dt_from As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents dt_to As DateTimePicker
    Friend WithEvents txt_book_ref As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents customerPickerLayout As TableLayoutPanel
    Friend WithEvents filterButtonLayout As TableLayoutPanel
    Friend WithEvents btnRefreshFilters As Button
    Friend WithEvents btnClearFilters As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents paymentFlow As FlowLayoutPanel
    Friend WithEvents rd_non_paid As RadioButton
    Friend WithEvents rd_paid As RadioButton
    Friend WithEvents rd_any As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents statusActionLayout As TableLayoutPanel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents grpActions As GroupBox
    Friend WithEvents actionLayout As TableLayoutPanel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents Button3 As Button
    Friend WithEvents statusStrip As StatusStrip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents filterErrorProvider As ErrorProvider
End Class
