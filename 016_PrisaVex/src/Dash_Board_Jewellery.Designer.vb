<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dash_Board_Jewellery
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_dash_print = New System.Windows.Forms.Button()
        Me.btn_dash_apply = New System.Windows.Forms.Button()
        Me.dt_dash_from_date = New System.Windows.Forms.DateTimePicker()
        Me.dt_dash_to_date = New System.Windows.Forms.DateTimePicker()
        Me.lbl_dash_from_date = New System.Windows.Forms.Label()
        Me.lbl_dash_to_date = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.pnl_total_vat = New System.Windows.Forms.Panel()
        Me.btn_vat_amount = New System.Windows.Forms.Button()
        Me.lbl_vat = New System.Windows.Forms.Label()
        Me.pnl_purchase_summary = New System.Windows.Forms.Panel()
        Me.btn_purchase_amount = New System.Windows.Forms.Button()
        Me.lbl_purchase_count = New System.Windows.Forms.Label()
        Me.lbl_purchase = New System.Windows.Forms.Label()
        Me.pnl_sales_summary = New System.Windows.Forms.Panel()
        Me.btn_total_sales = New System.Windows.Forms.Button()
        Me.lbl_sales_count = New System.Windows.Forms.Label()
        Me.lbl_sales = New System.Windows.Forms.Label()
        Me.pnl_expenses = New System.Windows.Forms.Panel()
        Me.btn_expenses_amount = New System.Windows.Forms.Button()
        Me.lbl_expense_count = New System.Windows.Forms.Label()
        Me.lbl_expenses = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnl_total_vat.SuspendLayout()
        Me.pnl_purchase_summary.SuspendLayout()
        Me.pnl_sales_summary.SuspendLayout()
        Me.pnl_expenses.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.btn_dash_print)
        Me.Panel2.Controls.Add(Me.btn_dash_apply)
        Me.Panel2.Controls.Add(Me.dt_dash_from_date)
        Me.Panel2.Controls.Add(Me.dt_dash_to_date)
        Me.Panel2.Controls.Add(Me.lbl_dash_from_date)
        Me.Panel2.Controls.Add(Me.lbl_dash_to_date)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1189, 43)
        Me.Panel2.TabIndex = 46
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button1.Image = My.Resources.Resources._new1
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(5, 4)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(139, 34)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "New Invoice"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btn_dash_print
        '
        Me.btn_dash_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_dash_print.BackColor = System.Drawing.Color.Transparent
        Me.btn_dash_print.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_dash_print.Image = My.Resources.Resources.Printer
        Me.btn_dash_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_dash_print.Location = New System.Drawing.Point(1080, 4)
        Me.btn_dash_print.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_dash_print.Name = "btn_dash_print"
        Me.btn_dash_print.Size = New System.Drawing.Size(101, 34)
        Me.btn_dash_print.TabIndex = 5
        Me.btn_dash_print.Text = "Print"
        Me.btn_dash_print.UseVisualStyleBackColor = False
        '
        'btn_dash_apply
        '
        Me.btn_dash_apply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_dash_apply.BackColor = System.Drawing.Color.Transparent
        Me.btn_dash_apply.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_dash_apply.Location = New System.Drawing.Point(967, 4)
        Me.btn_dash_apply.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_dash_apply.Name = "btn_dash_apply"
        Me.btn_dash_apply.Size = New System.Drawing.Size(101, 34)
        Me.btn_dash_apply.TabIndex = 4
        Me.btn_dash_apply.Text = "Apply"
        Me.btn_dash_apply.UseVisualStyleBackColor = False
        '
        'dt_dash_from_date
        '
        Me.dt_dash_from_date.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.dt_dash_from_date.Location = New System.Drawing.Point(259, 10)
        Me.dt_dash_from_date.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dt_dash_from_date.Name = "dt_dash_from_date"
        Me.dt_dash_from_date.Size = New System.Drawing.Size(265, 22)
        Me.dt_dash_from_date.TabIndex = 1
        '
        'dt_dash_to_date
        '
        Me.dt_dash_to_date.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.dt_dash_to_date.Location = New System.Drawing.Point(673, 10)
        Me.dt_dash_to_date.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dt_dash_to_date.Name = "dt_dash_to_date"
        Me.dt_dash_to_date.Size = New System.Drawing.Size(265, 22)
        Me.dt_dash_to_date.TabIndex = 3
        '
        'lbl_dash_from_date
        '
        Me.lbl_dash_from_date.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_dash_from_date.AutoSize = True
        Me.lbl_dash_from_date.BackColor = System.Drawing.Color.Transparent
        Me.lbl_dash_from_date.Location = New System.Drawing.Point(161, 14)
        Me.lbl_dash_from_date.Name = "lbl_dash_from_date"
        Me.lbl_dash_from_date.Size = New System.Drawing.Size(74, 17)
        Me.lbl_dash_from_date.TabIndex = 0
        Me.lbl_dash_from_date.Text = "From Date"
        '
        'lbl_dash_to_date
        '
        Me.lbl_dash_to_date.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_dash_to_date.AutoSize = True
        Me.lbl_dash_to_date.BackColor = System.Drawing.Color.Transparent
        Me.lbl_dash_to_date.Location = New System.Drawing.Point(587, 14)
        Me.lbl_dash_to_date.Name = "lbl_dash_to_date"
        Me.lbl_dash_to_date.Size = New System.Drawing.Size(74, 17)
        Me.lbl_dash_to_date.TabIndex = 2
        Me.lbl_dash_to_date.Text = "From Date"
        '
        'Panel5
        '
        Me.Panel5.AutoSize = True
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.pnl_total_vat)
        Me.Panel5.Controls.Add(Me.pnl_purchase_summary)
        Me.Panel5.Controls.Add(Me.pnl_sales_summary)
        Me.Panel5.Controls.Add(Me.pnl_expenses)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 43)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1189, 134)
        Me.Panel5.TabIndex = 47
        '
        'pnl_total_vat
        '
        Me.pnl_total_vat.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnl_total_vat.BackColor = System.Drawing.Color.Gold
        Me.pnl_total_vat.BackgroundImage = My.Resources.Resources.title
        Me.pnl_total_vat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_total_vat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_total_vat.Controls.Add(Me.btn_vat_amount)
        Me.pnl_total_vat.Controls.Add(Me.lbl_vat)
        Me.pnl_total_vat.Location = New System.Drawing.Point(803, 0)
        Me.pnl_total_vat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnl_total_vat.Name = "pnl_total_vat"
        Me.pnl_total_vat.Size = New System.Drawing.Size(195, 132)
        Me.pnl_total_vat.TabIndex = 8
        '
        'btn_vat_amount
        '
        Me.btn_vat_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btn_vat_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_vat_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_vat_amount.FlatAppearance.BorderSize = 0
        Me.btn_vat_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_vat_amount.Font = New System.Drawing.Font("Tahoma", 20.0!)
        Me.btn_vat_amount.Location = New System.Drawing.Point(0, 49)
        Me.btn_vat_amount.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_vat_amount.Name = "btn_vat_amount"
        Me.btn_vat_amount.Size = New System.Drawing.Size(193, 81)
        Me.btn_vat_amount.TabIndex = 1
        Me.btn_vat_amount.Text = "0"
        Me.btn_vat_amount.UseVisualStyleBackColor = False
        '
        'lbl_vat
        '
        Me.lbl_vat.BackColor = System.Drawing.Color.Transparent
        Me.lbl_vat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_vat.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_vat.Location = New System.Drawing.Point(0, 0)
        Me.lbl_vat.Name = "lbl_vat"
        Me.lbl_vat.Size = New System.Drawing.Size(193, 49)
        Me.lbl_vat.TabIndex = 0
        Me.lbl_vat.Text = "VAT"
        Me.lbl_vat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_purchase_summary
        '
        Me.pnl_purchase_summary.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnl_purchase_summary.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnl_purchase_summary.BackgroundImage = My.Resources.Resources.title
        Me.pnl_purchase_summary.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_purchase_summary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_purchase_summary.Controls.Add(Me.btn_purchase_amount)
        Me.pnl_purchase_summary.Controls.Add(Me.lbl_purchase_count)
        Me.pnl_purchase_summary.Controls.Add(Me.lbl_purchase)
        Me.pnl_purchase_summary.Location = New System.Drawing.Point(396, 0)
        Me.pnl_purchase_summary.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnl_purchase_summary.Name = "pnl_purchase_summary"
        Me.pnl_purchase_summary.Size = New System.Drawing.Size(195, 132)
        Me.pnl_purchase_summary.TabIndex = 7
        '
        'btn_purchase_amount
        '
        Me.btn_purchase_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_purchase_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_purchase_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_purchase_amount.FlatAppearance.BorderSize = 0
        Me.btn_purchase_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_purchase_amount.Font = New System.Drawing.Font("Tahoma", 20.0!)
        Me.btn_purchase_amount.Location = New System.Drawing.Point(0, 83)
        Me.btn_purchase_amount.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_purchase_amount.Name = "btn_purchase_amount"
        Me.btn_purchase_amount.Size = New System.Drawing.Size(193, 47)
        Me.btn_purchase_amount.TabIndex = 1
        Me.btn_purchase_amount.Text = "0"
        Me.btn_purchase_amount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_purchase_amount.UseVisualStyleBackColor = True
        '
        'lbl_purchase_count
        '
        Me.lbl_purchase_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_purchase_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_purchase_count.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_purchase_count.Location = New System.Drawing.Point(0, 49)
        Me.lbl_purchase_count.Name = "lbl_purchase_count"
        Me.lbl_purchase_count.Size = New System.Drawing.Size(193, 34)
        Me.lbl_purchase_count.TabIndex = 2
        Me.lbl_purchase_count.Text = "#"
        Me.lbl_purchase_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_purchase
        '
        Me.lbl_purchase.BackColor = System.Drawing.Color.Transparent
        Me.lbl_purchase.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_purchase.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_purchase.Location = New System.Drawing.Point(0, 0)
        Me.lbl_purchase.Name = "lbl_purchase"
        Me.lbl_purchase.Size = New System.Drawing.Size(193, 49)
        Me.lbl_purchase.TabIndex = 0
        Me.lbl_purchase.Text = "Purchase"
        Me.lbl_purchase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_sales_summary
        '
        Me.pnl_sales_summary.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnl_sales_summary.BackColor = System.Drawing.Color.Lime
        Me.pnl_sales_summary.BackgroundImage = My.Resources.Resources.title
        Me.pnl_sales_summary.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_sales_summary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_sales_summary.Controls.Add(Me.btn_total_sales)
        Me.pnl_sales_summary.Controls.Add(Me.lbl_sales_count)
        Me.pnl_sales_summary.Controls.Add(Me.lbl_sales)
        Me.pnl_sales_summary.Location = New System.Drawing.Point(193, 0)
        Me.pnl_sales_summary.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnl_sales_summary.Name = "pnl_sales_summary"
        Me.pnl_sales_summary.Size = New System.Drawing.Size(195, 132)
        Me.pnl_sales_summary.TabIndex = 2
        '
        'btn_total_sales
        '
        Me.btn_total_sales.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_total_sales.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_total_sales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_total_sales.FlatAppearance.BorderSize = 0
        Me.btn_total_sales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_total_sales.Font = New System.Drawing.Font("Tahoma", 20.0!)
        Me.btn_total_sales.Location = New System.Drawing.Point(0, 83)
        Me.btn_total_sales.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_total_sales.Name = "btn_total_sales"
        Me.btn_total_sales.Size = New System.Drawing.Size(193, 47)
        Me.btn_total_sales.TabIndex = 1
        Me.btn_total_sales.Text = "0"
        Me.btn_total_sales.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_total_sales.UseVisualStyleBackColor = True
        '
        'lbl_sales_count
        '
        Me.lbl_sales_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_sales_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_sales_count.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_sales_count.Location = New System.Drawing.Point(0, 49)
        Me.lbl_sales_count.Name = "lbl_sales_count"
        Me.lbl_sales_count.Size = New System.Drawing.Size(193, 34)
        Me.lbl_sales_count.TabIndex = 2
        Me.lbl_sales_count.Text = "#"
        Me.lbl_sales_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_sales
        '
        Me.lbl_sales.BackColor = System.Drawing.Color.Transparent
        Me.lbl_sales.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_sales.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_sales.Location = New System.Drawing.Point(0, 0)
        Me.lbl_sales.Name = "lbl_sales"
        Me.lbl_sales.Size = New System.Drawing.Size(193, 49)
        Me.lbl_sales.TabIndex = 0
        Me.lbl_sales.Text = "Sales"
        Me.lbl_sales.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_expenses
        '
        Me.pnl_expenses.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnl_expenses.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnl_expenses.BackgroundImage = My.Resources.Resources.title
        Me.pnl_expenses.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_expenses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_expenses.Controls.Add(Me.btn_expenses_amount)
        Me.pnl_expenses.Controls.Add(Me.lbl_expense_count)
        Me.pnl_expenses.Controls.Add(Me.lbl_expenses)
        Me.pnl_expenses.Location = New System.Drawing.Point(599, 0)
        Me.pnl_expenses.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnl_expenses.Name = "pnl_expenses"
        Me.pnl_expenses.Size = New System.Drawing.Size(195, 132)
        Me.pnl_expenses.TabIndex = 4
        '
        'btn_expenses_amount
        '
        Me.btn_expenses_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_expenses_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_expenses_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_expenses_amount.FlatAppearance.BorderSize = 0
        Me.btn_expenses_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_expenses_amount.Font = New System.Drawing.Font("Tahoma", 20.0!)
        Me.btn_expenses_amount.Location = New System.Drawing.Point(0, 83)
        Me.btn_expenses_amount.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_expenses_amount.Name = "btn_expenses_amount"
        Me.btn_expenses_amount.Size = New System.Drawing.Size(193, 47)
        Me.btn_expenses_amount.TabIndex = 1
        Me.btn_expenses_amount.Text = "0"
        Me.btn_expenses_amount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_expenses_amount.UseVisualStyleBackColor = False
        '
        'lbl_expense_count
        '
        Me.lbl_expense_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_expense_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_expense_count.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_expense_count.Location = New System.Drawing.Point(0, 49)
        Me.lbl_expense_count.Name = "lbl_expense_count"
        Me.lbl_expense_count.Size = New System.Drawing.Size(193, 34)
        Me.lbl_expense_count.TabIndex = 3
        Me.lbl_expense_count.Text = "#"
        Me.lbl_expense_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_expenses
        '
        Me.lbl_expenses.BackColor = System.Drawing.Color.Transparent
        Me.lbl_expenses.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_expenses.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lbl_expenses.Location = New System.Drawing.Point(0, 0)
        Me.lbl_expenses.Name = "lbl_expenses"
        Me.lbl_expenses.Size = New System.Drawing.Size(193, 49)
        Me.lbl_expenses.TabIndex = 0
        Me.lbl_expenses.Text = "Expenses"
        Me.lbl_expenses.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SunkenHorizontal
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.Color.DarkGray
        Me.DataGridView1.Location = New System.Drawing.Point(0, 211)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 25
        Me.DataGridView1.Size = New System.Drawing.Size(1189, 473)
        Me.DataGridView1.TabIndex = 48
        '
        'PrintDocument1
        '
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BackgroundImage = My.Resources.Resources.soft
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.txt_item_code)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txt_item_name)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 177)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1189, 34)
        Me.Panel1.TabIndex = 49
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(623, 2)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 30)
        Me.Button3.TabIndex = 138
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_item_code
        '
        Me.txt_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_item_code.ForeColor = System.Drawing.Color.Black
        Me.txt_item_code.Location = New System.Drawing.Point(92, 6)
        Me.txt_item_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.Size = New System.Drawing.Size(151, 22)
        Me.txt_item_code.TabIndex = 135
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(9, 9)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 17)
        Me.Label8.TabIndex = 136
        Me.Label8.Text = "Find Item"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(247, 6)
        Me.txt_item_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(375, 22)
        Me.txt_item_name.TabIndex = 137
        Me.txt_item_name.TabStop = False
        '
        'Dash_Board_Jewellery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "Dash_Board_Jewellery"
        Me.Size = New System.Drawing.Size(1189, 684)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.pnl_total_vat.ResumeLayout(False)
        Me.pnl_purchase_summary.ResumeLayout(False)
        Me.pnl_sales_summary.ResumeLayout(False)
        Me.pnl_expenses.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel2 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents btn_dash_print As Button
    Friend WithEvents btn_dash_apply As Button
    Friend WithEvents dt_dash_from_date As DateTimePicker
    Friend WithEvents dt_dash_to_date As DateTimePicker
    Friend WithEvents lbl_dash_from_date As Label
    Friend WithEvents lbl_dash_to_date As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents pnl_total_vat As Panel
    Friend WithEvents btn_vat_amount As Button
    Friend WithEvents lbl_vat As Label
    Friend WithEvents pnl_purchase_summary As Panel
    Friend WithEvents btn_purchase_amount As Button
    Friend WithEvents lbl_purchase_count As Label
    Friend WithEvents lbl_purchase As Label
    Friend WithEvents pnl_sales_summary As Panel
    Friend WithEvents btn_total_sales As Button
    Friend WithEvents lbl_sales_count As Label
    Friend WithEvents lbl_sales As Label
    Friend WithEvents pnl_expenses As Panel
    Friend WithEvents btn_expenses_amount As Button
    Friend WithEvents lbl_expense_count As Label
    Friend WithEvents lbl_expenses As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_item_name As TextBox
End Class
