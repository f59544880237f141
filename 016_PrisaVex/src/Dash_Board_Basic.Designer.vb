<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dash_Board_Basic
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.dashboardLayoutRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dashboardFilterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_dash_from_date = New System.Windows.Forms.Label()
        Me.dt_dash_from_date = New System.Windows.Forms.DateTimePicker()
        Me.lbl_dash_to_date = New System.Windows.Forms.Label()
        Me.dt_dash_to_date = New System.Windows.Forms.DateTimePicker()
        Me.btn_dash_apply = New System.Windows.Forms.Button()
        Me.btn_dash_print = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.dashboardSummaryLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.pnl_sales_summary = New System.Windows.Forms.Panel()
        Me.btn_total_sales = New System.Windows.Forms.Button()
        Me.lbl_sales_count = New System.Windows.Forms.Label()
        Me.lbl_sales = New System.Windows.Forms.Label()
        Me.pnl_purchase_summary = New System.Windows.Forms.Panel()
        Me.btn_purchase_amount = New System.Windows.Forms.Button()
        Me.lbl_purchase_count = New System.Windows.Forms.Label()
        Me.lbl_purchase = New System.Windows.Forms.Label()
        Me.pnl_expenses = New System.Windows.Forms.Panel()
        Me.btn_expenses_amount = New System.Windows.Forms.Button()
        Me.lbl_expense_count = New System.Windows.Forms.Label()
        Me.lbl_expenses = New System.Windows.Forms.Label()
        Me.pnl_total_vat = New System.Windows.Forms.Panel()
        Me.btn_vat_amount = New System.Windows.Forms.Button()
        Me.lbl_vat = New System.Windows.Forms.Label()
        Me.pnl_reorder = New System.Windows.Forms.Panel()
        Me.btn_re_order = New System.Windows.Forms.Button()
        Me.lbl_reorder_items = New System.Windows.Forms.Label()
        Me.dashboardChartsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.chrt_invoices = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.chrt_expenses = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.dashboardLayoutRoot.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.dashboardFilterLayout.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.dashboardSummaryLayout.SuspendLayout()
        Me.pnl_sales_summary.SuspendLayout()
        Me.pnl_purchase_summary.SuspendLayout()
        Me.pnl_expenses.SuspendLayout()
        Me.pnl_total_vat.SuspendLayout()
        Me.pnl_reorder.SuspendLayout()
        Me.dashboardChartsLayout.SuspendLayout()
        CType(Me.chrt_invoices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chrt_expenses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dashboardLayoutRoot
        '
        Me.dashboardLayoutRoot.BackColor = System.Drawing.Color.White
        Me.dashboardLayoutRoot.ColumnCount = 1
        Me.dashboardLayoutRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dashboardLayoutRoot.Controls.Add(Me.Panel2, 0, 0)
        Me.dashboardLayoutRoot.Controls.Add(Me.Panel5, 0, 1)
        Me.dashboardLayoutRoot.Controls.Add(Me.dashboardChartsLayout, 0, 2)
        Me.dashboardLayoutRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dashboardLayoutRoot.Location = New System.Drawing.Point(0, 0)
        Me.dashboardLayoutRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.dashboardLayoutRoot.Name = "dashboardLayoutRoot"
        Me.dashboardLayoutRoot.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.dashboardLayoutRoot.RowCount = 3
        Me.dashboardLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.dashboardLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.dashboardLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dashboardLayoutRoot.Size = New System.Drawing.Size(566, 431)
        Me.dashboardLayoutRoot.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dashboardFilterLayout)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(6, 6)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(554, 25)
        Me.Panel2.TabIndex = 45
        '
        'dashboardFilterLayout
        '
        Me.dashboardFilterLayout.BackColor = System.Drawing.Color.White
        Me.dashboardFilterLayout.ColumnCount = 6
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 57.0!))
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.dashboardFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.dashboardFilterLayout.Controls.Add(Me.lbl_dash_from_date, 0, 0)
        Me.dashboardFilterLayout.Controls.Add(Me.dt_dash_from_date, 1, 0)
        Me.dashboardFilterLayout.Controls.Add(Me.lbl_dash_to_date, 2, 0)
        Me.dashboardFilterLayout.Controls.Add(Me.dt_dash_to_date, 3, 0)
        Me.dashboardFilterLayout.Controls.Add(Me.btn_dash_apply, 4, 0)
        Me.dashboardFilterLayout.Controls.Add(Me.btn_dash_print, 5, 0)
        Me.dashboardFilterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dashboardFilterLayout.Location = New System.Drawing.Point(0, 0)
        Me.dashboardFilterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.dashboardFilterLayout.Name = "dashboardFilterLayout"
        Me.dashboardFilterLayout.RowCount = 1
        Me.dashboardFilterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dashboardFilterLayout.Size = New System.Drawing.Size(554, 25)
        Me.dashboardFilterLayout.TabIndex = 0
        '
        'lbl_dash_from_date
        '
        Me.lbl_dash_from_date.AutoEllipsis = True
        Me.lbl_dash_from_date.BackColor = System.Drawing.Color.Transparent
        Me.lbl_dash_from_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_dash_from_date.Location = New System.Drawing.Point(2, 0)
        Me.lbl_dash_from_date.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_dash_from_date.Name = "lbl_dash_from_date"
        Me.lbl_dash_from_date.Size = New System.Drawing.Size(53, 25)
        Me.lbl_dash_from_date.TabIndex = 0
        Me.lbl_dash_from_date.Text = "From Date"
        Me.lbl_dash_from_date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_dash_from_date
        '
        Me.dt_dash_from_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_dash_from_date.Location = New System.Drawing.Point(59, 3)
        Me.dt_dash_from_date.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.dt_dash_from_date.Name = "dt_dash_from_date"
        Me.dt_dash_from_date.Size = New System.Drawing.Size(160, 20)
        Me.dt_dash_from_date.TabIndex = 1
        '
        'lbl_dash_to_date
        '
        Me.lbl_dash_to_date.AutoEllipsis = True
        Me.lbl_dash_to_date.BackColor = System.Drawing.Color.Transparent
        Me.lbl_dash_to_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_dash_to_date.Location = New System.Drawing.Point(223, 0)
        Me.lbl_dash_to_date.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_dash_to_date.Name = "lbl_dash_to_date"
        Me.lbl_dash_to_date.Size = New System.Drawing.Size(50, 25)
        Me.lbl_dash_to_date.TabIndex = 2
        Me.lbl_dash_to_date.Text = "To Date"
        Me.lbl_dash_to_date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_dash_to_date
        '
        Me.dt_dash_to_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_dash_to_date.Location = New System.Drawing.Point(277, 3)
        Me.dt_dash_to_date.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.dt_dash_to_date.Name = "dt_dash_to_date"
        Me.dt_dash_to_date.Size = New System.Drawing.Size(160, 20)
        Me.dt_dash_to_date.TabIndex = 3
        '
        'btn_dash_apply
        '
        Me.btn_dash_apply.AutoEllipsis = True
        Me.btn_dash_apply.BackColor = System.Drawing.Color.Transparent
        Me.btn_dash_apply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_dash_apply.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_dash_apply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_dash_apply.Location = New System.Drawing.Point(441, 2)
        Me.btn_dash_apply.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_dash_apply.Name = "btn_dash_apply"
        Me.btn_dash_apply.Size = New System.Drawing.Size(54, 21)
        Me.btn_dash_apply.TabIndex = 4
        Me.btn_dash_apply.Text = "Apply"
        Me.btn_dash_apply.UseVisualStyleBackColor = False
        '
        'btn_dash_print
        '
        Me.btn_dash_print.AutoEllipsis = True
        Me.btn_dash_print.BackColor = System.Drawing.Color.Transparent
        Me.btn_dash_print.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_dash_print.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_dash_print.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_dash_print.Image = My.Resources.Resources.Printer
        Me.btn_dash_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_dash_print.Location = New System.Drawing.Point(499, 2)
        Me.btn_dash_print.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_dash_print.Name = "btn_dash_print"
        Me.btn_dash_print.Size = New System.Drawing.Size(53, 21)
        Me.btn_dash_print.TabIndex = 5
        Me.btn_dash_print.Text = "Print"
        Me.btn_dash_print.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_dash_print.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.dashboardSummaryLayout)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(6, 37)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(554, 90)
        Me.Panel5.TabIndex = 8
        '
        'dashboardSummaryLayout
        '
        Me.dashboardSummaryLayout.BackColor = System.Drawing.Color.White
        Me.dashboardSummaryLayout.ColumnCount = 5
        Me.dashboardSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.dashboardSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.dashboardSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.dashboardSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.dashboardSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.dashboardSummaryLayout.Controls.Add(Me.pnl_sales_summary, 0, 0)
        Me.dashboardSummaryLayout.Controls.Add(Me.pnl_purchase_summary, 1, 0)
        Me.dashboardSummaryLayout.Controls.Add(Me.pnl_expenses, 2, 0)
        Me.dashboardSummaryLayout.Controls.Add(Me.pnl_total_vat, 3, 0)
        Me.dashboardSummaryLayout.Controls.Add(Me.pnl_reorder, 4, 0)
        Me.dashboardSummaryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dashboardSummaryLayout.Location = New System.Drawing.Point(0, 0)
        Me.dashboardSummaryLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.dashboardSummaryLayout.Name = "dashboardSummaryLayout"
        Me.dashboardSummaryLayout.RowCount = 1
        Me.dashboardSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dashboardSummaryLayout.Size = New System.Drawing.Size(554, 90)
        Me.dashboardSummaryLayout.TabIndex = 0
        '
        'pnl_sales_summary
        '
        Me.pnl_sales_summary.BackColor = System.Drawing.Color.Lime
        Me.pnl_sales_summary.BackgroundImage = My.Resources.Resources.title
        Me.pnl_sales_summary.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_sales_summary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_sales_summary.Controls.Add(Me.btn_total_sales)
        Me.pnl_sales_summary.Controls.Add(Me.lbl_sales_count)
        Me.pnl_sales_summary.Controls.Add(Me.lbl_sales)
        Me.pnl_sales_summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_sales_summary.Location = New System.Drawing.Point(2, 2)
        Me.pnl_sales_summary.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnl_sales_summary.MinimumSize = New System.Drawing.Size(82, 69)
        Me.pnl_sales_summary.Name = "pnl_sales_summary"
        Me.pnl_sales_summary.Size = New System.Drawing.Size(106, 86)
        Me.pnl_sales_summary.TabIndex = 2
        '
        'btn_total_sales
        '
        Me.btn_total_sales.AutoEllipsis = True
        Me.btn_total_sales.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_total_sales.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_total_sales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_total_sales.FlatAppearance.BorderSize = 0
        Me.btn_total_sales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_total_sales.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btn_total_sales.Location = New System.Drawing.Point(0, 48)
        Me.btn_total_sales.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_total_sales.Name = "btn_total_sales"
        Me.btn_total_sales.Size = New System.Drawing.Size(104, 36)
        Me.btn_total_sales.TabIndex = 1
        Me.btn_total_sales.Text = "0"
        Me.btn_total_sales.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_total_sales.UseVisualStyleBackColor = True
        '
        'lbl_sales_count
        '
        Me.lbl_sales_count.AutoEllipsis = True
        Me.lbl_sales_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_sales_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_sales_count.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_sales_count.Location = New System.Drawing.Point(0, 28)
        Me.lbl_sales_count.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_sales_count.Name = "lbl_sales_count"
        Me.lbl_sales_count.Size = New System.Drawing.Size(104, 20)
        Me.lbl_sales_count.TabIndex = 2
        Me.lbl_sales_count.Text = "#"
        Me.lbl_sales_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_sales
        '
        Me.lbl_sales.AutoEllipsis = True
        Me.lbl_sales.BackColor = System.Drawing.Color.Transparent
        Me.lbl_sales.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_sales.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_sales.Location = New System.Drawing.Point(0, 0)
        Me.lbl_sales.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_sales.Name = "lbl_sales"
        Me.lbl_sales.Size = New System.Drawing.Size(104, 28)
        Me.lbl_sales.TabIndex = 0
        Me.lbl_sales.Text = "Sales"
        Me.lbl_sales.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_purchase_summary
        '
        Me.pnl_purchase_summary.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnl_purchase_summary.BackgroundImage = My.Resources.Resources.title
        Me.pnl_purchase_summary.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_purchase_summary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_purchase_summary.Controls.Add(Me.btn_purchase_amount)
        Me.pnl_purchase_summary.Controls.Add(Me.lbl_purchase_count)
        Me.pnl_purchase_summary.Controls.Add(Me.lbl_purchase)
        Me.pnl_purchase_summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_purchase_summary.Location = New System.Drawing.Point(112, 2)
        Me.pnl_purchase_summary.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnl_purchase_summary.MinimumSize = New System.Drawing.Size(82, 69)
        Me.pnl_purchase_summary.Name = "pnl_purchase_summary"
        Me.pnl_purchase_summary.Size = New System.Drawing.Size(106, 86)
        Me.pnl_purchase_summary.TabIndex = 7
        '
        'btn_purchase_amount
        '
        Me.btn_purchase_amount.AutoEllipsis = True
        Me.btn_purchase_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_purchase_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_purchase_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_purchase_amount.FlatAppearance.BorderSize = 0
        Me.btn_purchase_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_purchase_amount.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btn_purchase_amount.Location = New System.Drawing.Point(0, 48)
        Me.btn_purchase_amount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_purchase_amount.Name = "btn_purchase_amount"
        Me.btn_purchase_amount.Size = New System.Drawing.Size(104, 36)
        Me.btn_purchase_amount.TabIndex = 1
        Me.btn_purchase_amount.Text = "0"
        Me.btn_purchase_amount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_purchase_amount.UseVisualStyleBackColor = True
        '
        'lbl_purchase_count
        '
        Me.lbl_purchase_count.AutoEllipsis = True
        Me.lbl_purchase_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_purchase_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_purchase_count.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_purchase_count.Location = New System.Drawing.Point(0, 28)
        Me.lbl_purchase_count.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_purchase_count.Name = "lbl_purchase_count"
        Me.lbl_purchase_count.Size = New System.Drawing.Size(104, 20)
        Me.lbl_purchase_count.TabIndex = 2
        Me.lbl_purchase_count.Text = "#"
        Me.lbl_purchase_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_purchase
        '
        Me.lbl_purchase.AutoEllipsis = True
        Me.lbl_purchase.BackColor = System.Drawing.Color.Transparent
        Me.lbl_purchase.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_purchase.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_purchase.Location = New System.Drawing.Point(0, 0)
        Me.lbl_purchase.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_purchase.Name = "lbl_purchase"
        Me.lbl_purchase.Size = New System.Drawing.Size(104, 28)
        Me.lbl_purchase.TabIndex = 0
        Me.lbl_purchase.Text = "Purchase"
        Me.lbl_purchase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_expenses
        '
        Me.pnl_expenses.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnl_expenses.BackgroundImage = My.Resources.Resources.title
        Me.pnl_expenses.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_expenses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_expenses.Controls.Add(Me.btn_expenses_amount)
        Me.pnl_expenses.Controls.Add(Me.lbl_expense_count)
        Me.pnl_expenses.Controls.Add(Me.lbl_expenses)
        Me.pnl_expenses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_expenses.Location = New System.Drawing.Point(222, 2)
        Me.pnl_expenses.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnl_expenses.MinimumSize = New System.Drawing.Size(82, 69)
        Me.pnl_expenses.Name = "pnl_expenses"
        Me.pnl_expenses.Size = New System.Drawing.Size(106, 86)
        Me.pnl_expenses.TabIndex = 4
        '
        'btn_expenses_amount
        '
        Me.btn_expenses_amount.AutoEllipsis = True
        Me.btn_expenses_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_expenses_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_expenses_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_expenses_amount.FlatAppearance.BorderSize = 0
        Me.btn_expenses_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_expenses_amount.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btn_expenses_amount.Location = New System.Drawing.Point(0, 48)
        Me.btn_expenses_amount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_expenses_amount.Name = "btn_expenses_amount"
        Me.btn_expenses_amount.Size = New System.Drawing.Size(104, 36)
        Me.btn_expenses_amount.TabIndex = 1
        Me.btn_expenses_amount.Text = "0"
        Me.btn_expenses_amount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_expenses_amount.UseVisualStyleBackColor = False
        '
        'lbl_expense_count
        '
        Me.lbl_expense_count.AutoEllipsis = True
        Me.lbl_expense_count.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_expense_count.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_expense_count.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_expense_count.Location = New System.Drawing.Point(0, 28)
        Me.lbl_expense_count.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_expense_count.Name = "lbl_expense_count"
        Me.lbl_expense_count.Size = New System.Drawing.Size(104, 20)
        Me.lbl_expense_count.TabIndex = 3
        Me.lbl_expense_count.Text = "#"
        Me.lbl_expense_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_expenses
        '
        Me.lbl_expenses.AutoEllipsis = True
        Me.lbl_expenses.BackColor = System.Drawing.Color.Transparent
        Me.lbl_expenses.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_expenses.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_expenses.Location = New System.Drawing.Point(0, 0)
        Me.lbl_expenses.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_expenses.Name = "lbl_expenses"
        Me.lbl_expenses.Size = New System.Drawing.Size(104, 28)
        Me.lbl_expenses.TabIndex = 0
        Me.lbl_expenses.Text = "Expenses"
        Me.lbl_expenses.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_total_vat
        '
        Me.pnl_total_vat.BackColor = System.Drawing.Color.Gold
        Me.pnl_total_vat.BackgroundImage = My.Resources.Resources.title
        Me.pnl_total_vat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_total_vat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_total_vat.Controls.Add(Me.btn_vat_amount)
        Me.pnl_total_vat.Controls.Add(Me.lbl_vat)
        Me.pnl_total_vat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_total_vat.Location = New System.Drawing.Point(332, 2)
        Me.pnl_total_vat.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnl_total_vat.MinimumSize = New System.Drawing.Size(82, 69)
        Me.pnl_total_vat.Name = "pnl_total_vat"
        Me.pnl_total_vat.Size = New System.Drawing.Size(106, 86)
        Me.pnl_total_vat.TabIndex = 8
        '
        'btn_vat_amount
        '
        Me.btn_vat_amount.AutoEllipsis = True
        Me.btn_vat_amount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btn_vat_amount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_vat_amount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_vat_amount.FlatAppearance.BorderSize = 0
        Me.btn_vat_amount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_vat_amount.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btn_vat_amount.Location = New System.Drawing.Point(0, 28)
        Me.btn_vat_amount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_vat_amount.Name = "btn_vat_amount"
        Me.btn_vat_amount.Size = New System.Drawing.Size(104, 56)
        Me.btn_vat_amount.TabIndex = 1
        Me.btn_vat_amount.Text = "0"
        Me.btn_vat_amount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_vat_amount.UseVisualStyleBackColor = False
        '
        'lbl_vat
        '
        Me.lbl_vat.AutoEllipsis = True
        Me.lbl_vat.BackColor = System.Drawing.Color.Transparent
        Me.lbl_vat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_vat.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_vat.Location = New System.Drawing.Point(0, 0)
        Me.lbl_vat.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_vat.Name = "lbl_vat"
        Me.lbl_vat.Size = New System.Drawing.Size(104, 28)
        Me.lbl_vat.TabIndex = 0
        Me.lbl_vat.Text = "VAT"
        Me.lbl_vat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_reorder
        '
        Me.pnl_reorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_reorder.BackgroundImage = My.Resources.Resources.title
        Me.pnl_reorder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnl_reorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_reorder.Controls.Add(Me.btn_re_order)
        Me.pnl_reorder.Controls.Add(Me.lbl_reorder_items)
        Me.pnl_reorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_reorder.Location = New System.Drawing.Point(442, 2)
        Me.pnl_reorder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnl_reorder.MinimumSize = New System.Drawing.Size(82, 69)
        Me.pnl_reorder.Name = "pnl_reorder"
        Me.pnl_reorder.Size = New System.Drawing.Size(110, 86)
        Me.pnl_reorder.TabIndex = 6
        '
        'btn_re_order
        '
        Me.btn_re_order.AutoEllipsis = True
        Me.btn_re_order.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btn_re_order.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_re_order.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_re_order.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_re_order.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btn_re_order.Location = New System.Drawing.Point(0, 28)
        Me.btn_re_order.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_re_order.Name = "btn_re_order"
        Me.btn_re_order.Size = New System.Drawing.Size(108, 56)
        Me.btn_re_order.TabIndex = 1
        Me.btn_re_order.Text = "0"
        Me.btn_re_order.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_re_order.UseVisualStyleBackColor = False
        '
        'lbl_reorder_items
        '
        Me.lbl_reorder_items.AutoEllipsis = True
        Me.lbl_reorder_items.BackColor = System.Drawing.Color.Transparent
        Me.lbl_reorder_items.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_reorder_items.Font = New System.Drawing.Font("Tahoma", 10.5!)
        Me.lbl_reorder_items.Location = New System.Drawing.Point(0, 0)
        Me.lbl_reorder_items.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_reorder_items.Name = "lbl_reorder_items"
        Me.lbl_reorder_items.Size = New System.Drawing.Size(108, 28)
        Me.lbl_reorder_items.TabIndex = 0
        Me.lbl_reorder_items.Text = "Re Order"
        Me.lbl_reorder_items.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dashboardChartsLayout
        '
        Me.dashboardChartsLayout.BackColor = System.Drawing.Color.White
        Me.dashboardChartsLayout.ColumnCount = 2
        Me.dashboardChartsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.0!))
        Me.dashboardChartsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 54.0!))
        Me.dashboardChartsLayout.Controls.Add(Me.chrt_invoices, 0, 0)
        Me.dashboardChartsLayout.Controls.Add(Me.chrt_expenses, 1, 0)
        Me.dashboardChartsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dashboardChartsLayout.Location = New System.Drawing.Point(6, 133)
        Me.dashboardChartsLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.dashboardChartsLayout.Name = "dashboardChartsLayout"
        Me.dashboardChartsLayout.RowCount = 1
        Me.dashboardChartsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.dashboardChartsLayout.Size = New System.Drawing.Size(554, 292)
        Me.dashboardChartsLayout.TabIndex = 2
        '
        'chrt_invoices
        '
        Me.chrt_invoices.BackColor = System.Drawing.Color.Transparent
        Me.chrt_invoices.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.DiagonalRight
        ChartArea1.Name = "ChartArea1"
        Me.chrt_invoices.ChartAreas.Add(ChartArea1)
        Me.chrt_invoices.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Legend1"
        Me.chrt_invoices.Legends.Add(Legend1)
        Me.chrt_invoices.Location = New System.Drawing.Point(0, 0)
        Me.chrt_invoices.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.chrt_invoices.Name = "chrt_invoices"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.chrt_invoices.Series.Add(Series1)
        Me.chrt_invoices.Size = New System.Drawing.Size(251, 292)
        Me.chrt_invoices.TabIndex = 9
        Me.chrt_invoices.Text = "Chart1"
        '
        'chrt_expenses
        '
        Me.chrt_expenses.BackColor = System.Drawing.Color.Transparent
        Me.chrt_expenses.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.HorizontalCenter
        ChartArea2.Name = "ChartArea1"
        Me.chrt_expenses.ChartAreas.Add(ChartArea2)
        Me.chrt_expenses.Dock = System.Windows.Forms.DockStyle.Fill
        Legend2.Name = "Legend1"
        Me.chrt_expenses.Legends.Add(Legend2)
        Me.chrt_expenses.Location = New System.Drawing.Point(257, 0)
        Me.chrt_expenses.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chrt_expenses.Name = "chrt_expenses"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.chrt_expenses.Series.Add(Series2)
        Me.chrt_expenses.Size = New System.Drawing.Size(297, 292)
        Me.chrt_expenses.TabIndex = 10
        Me.chrt_expenses.Text = "Chart2"
        '
        'Dash_Board_Basic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.dashboardLayoutRoot)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "Dash_Board_Basic"
        Me.Size = New System.Drawing.Size(566, 431)
        Me.dashboardLayoutRoot.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.dashboardFilterLayout.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.dashboardSummaryLayout.ResumeLayout(False)
        Me.pnl_sales_summary.ResumeLayout(False)
        Me.pnl_purchase_summary.ResumeLayout(False)
        Me.pnl_expenses.ResumeLayout(False)
        Me.pnl_total_vat.ResumeLayout(False)
        Me.pnl_reorder.ResumeLayout(False)
        Me.dashboardChartsLayout.ResumeLayout(False)
        CType(Me.chrt_invoices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chrt_expenses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dashboardLayoutRoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dashboardFilterLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dashboardSummaryLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dashboardChartsLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chrt_expenses As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents chrt_invoices As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnl_total_vat As System.Windows.Forms.Panel
    Friend WithEvents btn_vat_amount As System.Windows.Forms.Button
    Friend WithEvents lbl_vat As System.Windows.Forms.Label
    Friend WithEvents pnl_purchase_summary As System.Windows.Forms.Panel
    Friend WithEvents btn_purchase_amount As System.Windows.Forms.Button
    Friend WithEvents lbl_purchase_count As System.Windows.Forms.Label
    Friend WithEvents lbl_purchase As System.Windows.Forms.Label
    Friend WithEvents pnl_reorder As System.Windows.Forms.Panel
    Friend WithEvents btn_re_order As System.Windows.Forms.Button
    Friend WithEvents lbl_reorder_items As System.Windows.Forms.Label
    Friend WithEvents pnl_sales_summary As System.Windows.Forms.Panel
    Friend WithEvents btn_total_sales As System.Windows.Forms.Button
    Friend WithEvents lbl_sales_count As System.Windows.Forms.Label
    Friend WithEvents lbl_sales As System.Windows.Forms.Label
    Friend WithEvents pnl_expenses As System.Windows.Forms.Panel
    Friend WithEvents btn_expenses_amount As System.Windows.Forms.Button
    Friend WithEvents lbl_expense_count As System.Windows.Forms.Label
    Friend WithEvents lbl_expenses As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_dash_print As System.Windows.Forms.Button
    Friend WithEvents btn_dash_apply As System.Windows.Forms.Button
    Friend WithEvents dt_dash_from_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents dt_dash_to_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbl_dash_from_date As System.Windows.Forms.Label
    Friend WithEvents lbl_dash_to_date As System.Windows.Forms.Label
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

End Class
