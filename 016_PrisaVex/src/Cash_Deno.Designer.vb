Imports System.ComponentModel
Imports MaxBootstrapWinFormsControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Cash_Deno
    Inherits MyFrmStyle

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.HeaderFieldsGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cid = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pid = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.shifttxt = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.LocalCurrencyRowsRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.LocalCurrencyRowsRootScroll = New System.Windows.Forms.Panel()
        Me.LocalCurrencyRowsRootRows = New System.Windows.Forms.TableLayoutPanel()
        Me.CashKeys1 = New MyKeys()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ForeignCurrencyRowsRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.ForeignCurrencyRowsRootScroll = New System.Windows.Forms.Panel()
        Me.ForeignCurrencyRowsRootRows = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.OtherPaymentsRowsRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.OtherPaymentsRowsRootScroll = New System.Windows.Forms.Panel()
        Me.OtherPaymentsRowsRootRows = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.SummaryRowsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ActionFlowPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SummaryFieldsGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_total_amt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.MainLayout.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.HeaderFieldsGrid.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.LocalCurrencyRowsRoot.SuspendLayout()
        Me.LocalCurrencyRowsRootScroll.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ForeignCurrencyRowsRoot.SuspendLayout()
        Me.ForeignCurrencyRowsRootScroll.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.OtherPaymentsRowsRoot.SuspendLayout()
        Me.OtherPaymentsRowsRootScroll.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SummaryRowsLayout.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ActionFlowPanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SummaryFieldsGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.GroupBox2, 0, 0)
        Me.MainLayout.Controls.Add(Me.TabControl1, 0, 1)
        Me.MainLayout.Controls.Add(Me.Panel1, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.MainLayout.Size = New System.Drawing.Size(1100, 700)
        Me.MainLayout.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.HeaderFieldsGrid)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(15, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(12, 18, 12, 10)
        Me.GroupBox2.Size = New System.Drawing.Size(1070, 86)
        Me.GroupBox2.TabIndex = 51
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Login Information"
        '
        'HeaderFieldsGrid
        '
        Me.HeaderFieldsGrid.ColumnCount = 12
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.HeaderFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.HeaderFieldsGrid.Controls.Add(Me.Label1, 0, 0)
        Me.HeaderFieldsGrid.Controls.Add(Me.cid, 0, 1)
        Me.HeaderFieldsGrid.Controls.Add(Me.Label4, 2, 0)
        Me.HeaderFieldsGrid.Controls.Add(Me.cname, 2, 1)
        Me.HeaderFieldsGrid.Controls.Add(Me.Label2, 6, 0)
        Me.HeaderFieldsGrid.Controls.Add(Me.pid, 6, 1)
        Me.HeaderFieldsGrid.Controls.Add(Me.Label3, 8, 0)
        Me.HeaderFieldsGrid.Controls.Add(Me.shifttxt, 8, 1)
        Me.HeaderFieldsGrid.Controls.Add(Me.Label5, 10, 0)
        Me.HeaderFieldsGrid.Controls.Add(Me.DateTimePicker1, 10, 1)
        Me.HeaderFieldsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderFieldsGrid.Location = New System.Drawing.Point(12, 31)
        Me.HeaderFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderFieldsGrid.Name = "HeaderFieldsGrid"
        Me.HeaderFieldsGrid.RowCount = 2
        Me.HeaderFieldsGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.HeaderFieldsGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.HeaderFieldsGrid.Size = New System.Drawing.Size(1046, 45)
        Me.HeaderFieldsGrid.TabIndex = 0
        '
        'Label1
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 20)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Cashier ID :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cid
        '
        Me.cid.BackColor = System.Drawing.Color.White
        Me.HeaderFieldsGrid.SetColumnSpan(Me.cid, 2)
        Me.cid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cid.Enabled = False
        Me.cid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cid.FormattingEnabled = True
        Me.cid.Location = New System.Drawing.Point(4, 23)
        Me.cid.Margin = New System.Windows.Forms.Padding(4, 3, 4, 0)
        Me.cid.MinimumSize = New System.Drawing.Size(60, 0)
        Me.cid.Name = "cid"
        Me.cid.Size = New System.Drawing.Size(166, 21)
        Me.cid.TabIndex = 66
        '
        'Label4
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.Label4, 4)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(178, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(340, 20)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Cashier Name :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cname
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.cname, 4)
        Me.cname.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cname.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cname.Location = New System.Drawing.Point(178, 23)
        Me.cname.Margin = New System.Windows.Forms.Padding(4, 3, 4, 0)
        Me.cname.Name = "cname"
        Me.cname.ReadOnly = True
        Me.cname.Size = New System.Drawing.Size(340, 21)
        Me.cname.TabIndex = 57
        '
        'Label2
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(526, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 20)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Pos ID :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pid
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.pid, 2)
        Me.pid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pid.Enabled = False
        Me.pid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pid.FormattingEnabled = True
        Me.pid.Location = New System.Drawing.Point(526, 23)
        Me.pid.Margin = New System.Windows.Forms.Padding(4, 3, 4, 0)
        Me.pid.Name = "pid"
        Me.pid.Size = New System.Drawing.Size(166, 21)
        Me.pid.TabIndex = 67
        '
        'Label3
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(700, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 20)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Shift :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'shifttxt
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.shifttxt, 2)
        Me.shifttxt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shifttxt.Enabled = False
        Me.shifttxt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.shifttxt.FormattingEnabled = True
        Me.shifttxt.Location = New System.Drawing.Point(700, 23)
        Me.shifttxt.Margin = New System.Windows.Forms.Padding(4, 3, 4, 0)
        Me.shifttxt.Name = "shifttxt"
        Me.shifttxt.Size = New System.Drawing.Size(166, 21)
        Me.shifttxt.TabIndex = 68
        '
        'Label5
        '
        Me.HeaderFieldsGrid.SetColumnSpan(Me.Label5, 2)
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(874, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 20)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Date :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CalendarTrailingForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.HeaderFieldsGrid.SetColumnSpan(Me.DateTimePicker1, 2)
        Me.DateTimePicker1.CustomFormat = "dd MMM yyyy"
        Me.DateTimePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DateTimePicker1.Enabled = False
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(874, 23)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 0)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(168, 20)
        Me.DateTimePicker1.TabIndex = 52
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(15, 105)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(18, 6)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1070, 496)
        Me.TabControl1.TabIndex = 84
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.LocalCurrencyRowsRoot)
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(8)
        Me.TabPage1.Size = New System.Drawing.Size(1062, 464)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Local Currency"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'LocalCurrencyRowsRoot
        '
        Me.LocalCurrencyRowsRoot.ColumnCount = 2
        Me.LocalCurrencyRowsRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LocalCurrencyRowsRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 310.0!))
        Me.LocalCurrencyRowsRoot.Controls.Add(Me.LocalCurrencyRowsRootScroll, 0, 0)
        Me.LocalCurrencyRowsRoot.Controls.Add(Me.CashKeys1, 1, 0)
        Me.LocalCurrencyRowsRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LocalCurrencyRowsRoot.Location = New System.Drawing.Point(8, 8)
        Me.LocalCurrencyRowsRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.LocalCurrencyRowsRoot.Name = "LocalCurrencyRowsRoot"
        Me.LocalCurrencyRowsRoot.Padding = New System.Windows.Forms.Padding(12)
        Me.LocalCurrencyRowsRoot.RowCount = 1
        Me.LocalCurrencyRowsRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LocalCurrencyRowsRoot.Size = New System.Drawing.Size(1046, 448)
        Me.LocalCurrencyRowsRoot.TabIndex = 0
        '
        'LocalCurrencyRowsRootScroll
        '
        Me.LocalCurrencyRowsRootScroll.AutoScroll = True
        Me.LocalCurrencyRowsRootScroll.Controls.Add(Me.LocalCurrencyRowsRootRows)
        Me.LocalCurrencyRowsRootScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LocalCurrencyRowsRootScroll.Location = New System.Drawing.Point(12, 12)
        Me.LocalCurrencyRowsRootScroll.Margin = New System.Windows.Forms.Padding(0)
        Me.LocalCurrencyRowsRootScroll.Name = "LocalCurrencyRowsRootScroll"
        Me.LocalCurrencyRowsRootScroll.Padding = New System.Windows.Forms.Padding(12)
        Me.LocalCurrencyRowsRootScroll.Size = New System.Drawing.Size(712, 424)
        Me.LocalCurrencyRowsRootScroll.TabIndex = 0
        '
        'LocalCurrencyRowsRootRows
        '
        Me.LocalCurrencyRowsRootRows.AutoSize = True
        Me.LocalCurrencyRowsRootRows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LocalCurrencyRowsRootRows.ColumnCount = 6
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, DenominationLabelColumnWidth))
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowOperatorColumnWidth))
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowQuantityColumnWidth))
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowOperatorColumnWidth))
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.LocalCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LocalCurrencyRowsRootRows.Dock = System.Windows.Forms.DockStyle.Top
        Me.LocalCurrencyRowsRootRows.Location = New System.Drawing.Point(12, 12)
        Me.LocalCurrencyRowsRootRows.Margin = New System.Windows.Forms.Padding(0)
        Me.LocalCurrencyRowsRootRows.Name = "LocalCurrencyRowsRootRows"
        Me.LocalCurrencyRowsRootRows.Size = New System.Drawing.Size(688, 0)
        Me.LocalCurrencyRowsRootRows.TabIndex = 0
        '
        'CashKeys1
        '
        Me.CashKeys1.AutoSize = True
        Me.CashKeys1.BackColor = System.Drawing.Color.Transparent
        Me.CashKeys1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CashKeys1.Location = New System.Drawing.Point(734, 24)
        Me.CashKeys1.Margin = New System.Windows.Forms.Padding(10, 12, 12, 12)
        Me.CashKeys1.MinimumSize = New System.Drawing.Size(280, 260)
        Me.CashKeys1.Name = "CashKeys1"
        Me.CashKeys1.Size = New System.Drawing.Size(288, 400)
        Me.CashKeys1.TabIndex = 66
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ForeignCurrencyRowsRoot)
        Me.TabPage2.Location = New System.Drawing.Point(4, 28)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(8)
        Me.TabPage2.Size = New System.Drawing.Size(1062, 464)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Foreign Currency"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ForeignCurrencyRowsRoot
        '
        Me.ForeignCurrencyRowsRoot.ColumnCount = 1
        Me.ForeignCurrencyRowsRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ForeignCurrencyRowsRoot.Controls.Add(Me.ForeignCurrencyRowsRootScroll, 0, 0)
        Me.ForeignCurrencyRowsRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ForeignCurrencyRowsRoot.Location = New System.Drawing.Point(8, 8)
        Me.ForeignCurrencyRowsRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.ForeignCurrencyRowsRoot.Name = "ForeignCurrencyRowsRoot"
        Me.ForeignCurrencyRowsRoot.Padding = New System.Windows.Forms.Padding(12)
        Me.ForeignCurrencyRowsRoot.RowCount = 1
        Me.ForeignCurrencyRowsRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ForeignCurrencyRowsRoot.Size = New System.Drawing.Size(1046, 448)
        Me.ForeignCurrencyRowsRoot.TabIndex = 0
        '
        'ForeignCurrencyRowsRootScroll
        '
        Me.ForeignCurrencyRowsRootScroll.AutoScroll = True
        Me.ForeignCurrencyRowsRootScroll.Controls.Add(Me.ForeignCurrencyRowsRootRows)
        Me.ForeignCurrencyRowsRootScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ForeignCurrencyRowsRootScroll.Location = New System.Drawing.Point(12, 12)
        Me.ForeignCurrencyRowsRootScroll.Margin = New System.Windows.Forms.Padding(0)
        Me.ForeignCurrencyRowsRootScroll.Name = "ForeignCurrencyRowsRootScroll"
        Me.ForeignCurrencyRowsRootScroll.Padding = New System.Windows.Forms.Padding(12)
        Me.ForeignCurrencyRowsRootScroll.Size = New System.Drawing.Size(1022, 424)
        Me.ForeignCurrencyRowsRootScroll.TabIndex = 0
        '
        'ForeignCurrencyRowsRootRows
        '
        Me.ForeignCurrencyRowsRootRows.AutoSize = True
        Me.ForeignCurrencyRowsRootRows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ForeignCurrencyRowsRootRows.ColumnCount = 6
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, DenominationLabelColumnWidth))
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowOperatorColumnWidth))
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowQuantityColumnWidth))
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, RowOperatorColumnWidth))
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.ForeignCurrencyRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ForeignCurrencyRowsRootRows.Dock = System.Windows.Forms.DockStyle.Top
        Me.ForeignCurrencyRowsRootRows.Location = New System.Drawing.Point(12, 12)
        Me.ForeignCurrencyRowsRootRows.Margin = New System.Windows.Forms.Padding(0)
        Me.ForeignCurrencyRowsRootRows.Name = "ForeignCurrencyRowsRootRows"
        Me.ForeignCurrencyRowsRootRows.Size = New System.Drawing.Size(998, 0)
        Me.ForeignCurrencyRowsRootRows.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.OtherPaymentsRowsRoot)
        Me.TabPage3.Location = New System.Drawing.Point(4, 28)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(8)
        Me.TabPage3.Size = New System.Drawing.Size(1062, 464)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Other Payments"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'OtherPaymentsRowsRoot
        '
        Me.OtherPaymentsRowsRoot.ColumnCount = 1
        Me.OtherPaymentsRowsRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.OtherPaymentsRowsRoot.Controls.Add(Me.OtherPaymentsRowsRootScroll, 0, 0)
        Me.OtherPaymentsRowsRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OtherPaymentsRowsRoot.Location = New System.Drawing.Point(8, 8)
        Me.OtherPaymentsRowsRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.OtherPaymentsRowsRoot.Name = "OtherPaymentsRowsRoot"
        Me.OtherPaymentsRowsRoot.Padding = New System.Windows.Forms.Padding(12)
        Me.OtherPaymentsRowsRoot.RowCount = 1
        Me.OtherPaymentsRowsRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.OtherPaymentsRowsRoot.Size = New System.Drawing.Size(1046, 448)
        Me.OtherPaymentsRowsRoot.TabIndex = 0
        '
        'OtherPaymentsRowsRootScroll
        '
        Me.OtherPaymentsRowsRootScroll.AutoScroll = True
        Me.OtherPaymentsRowsRootScroll.Controls.Add(Me.OtherPaymentsRowsRootRows)
        Me.OtherPaymentsRowsRootScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OtherPaymentsRowsRootScroll.Location = New System.Drawing.Point(12, 12)
        Me.OtherPaymentsRowsRootScroll.Margin = New System.Windows.Forms.Padding(0)
        Me.OtherPaymentsRowsRootScroll.Name = "OtherPaymentsRowsRootScroll"
        Me.OtherPaymentsRowsRootScroll.Padding = New System.Windows.Forms.Padding(12)
        Me.OtherPaymentsRowsRootScroll.Size = New System.Drawing.Size(1022, 424)
        Me.OtherPaymentsRowsRootScroll.TabIndex = 0
        '
        'OtherPaymentsRowsRootRows
        '
        Me.OtherPaymentsRowsRootRows.AutoSize = True
        Me.OtherPaymentsRowsRootRows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.OtherPaymentsRowsRootRows.ColumnCount = 3
        Me.OtherPaymentsRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.OtherPaymentsRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.OtherPaymentsRowsRootRows.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.OtherPaymentsRowsRootRows.Dock = System.Windows.Forms.DockStyle.Top
        Me.OtherPaymentsRowsRootRows.Location = New System.Drawing.Point(12, 12)
        Me.OtherPaymentsRowsRootRows.Margin = New System.Windows.Forms.Padding(0)
        Me.OtherPaymentsRowsRootRows.Name = "OtherPaymentsRowsRootRows"
        Me.OtherPaymentsRowsRootRows.Size = New System.Drawing.Size(998, 0)
        Me.OtherPaymentsRowsRootRows.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SummaryRowsLayout)
        Me.TabPage4.Location = New System.Drawing.Point(4, 28)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(16)
        Me.TabPage4.Size = New System.Drawing.Size(1062, 464)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Summary"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SummaryRowsLayout
        '
        Me.SummaryRowsLayout.AutoSize = True
        Me.SummaryRowsLayout.ColumnCount = 12
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryRowsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.SummaryRowsLayout.Controls.Add(Me.Label7, 0, 0)
        Me.SummaryRowsLayout.Controls.Add(Me.TextBox1, 4, 0)
        Me.SummaryRowsLayout.Controls.Add(Me.Label13, 0, 1)
        Me.SummaryRowsLayout.Controls.Add(Me.TextBox2, 4, 1)
        Me.SummaryRowsLayout.Controls.Add(Me.Label14, 0, 2)
        Me.SummaryRowsLayout.Controls.Add(Me.TextBox3, 4, 2)
        Me.SummaryRowsLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.SummaryRowsLayout.Location = New System.Drawing.Point(16, 16)
        Me.SummaryRowsLayout.Name = "SummaryRowsLayout"
        Me.SummaryRowsLayout.RowCount = 3
        Me.SummaryRowsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.SummaryRowsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.SummaryRowsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.SummaryRowsLayout.Size = New System.Drawing.Size(1030, 126)
        Me.SummaryRowsLayout.TabIndex = 0
        '
        'Label7
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.Label7, 4)
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(4, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(332, 42)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Cash Collection Total"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.TextBox1, 3)
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TextBox1.Location = New System.Drawing.Point(344, 8)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(247, 21)
        Me.TextBox1.TabIndex = 4
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.Label13, 4)
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(4, 42)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(332, 42)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Foreign Currency Total"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox2
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.TextBox2, 3)
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TextBox2.Location = New System.Drawing.Point(344, 50)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(247, 21)
        Me.TextBox2.TabIndex = 6
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.Label14, 4)
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(4, 84)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(332, 42)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Other Payments Total"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox3
        '
        Me.SummaryRowsLayout.SetColumnSpan(Me.TextBox3, 3)
        Me.TextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TextBox3.Location = New System.Drawing.Point(344, 92)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(247, 21)
        Me.TextBox3.TabIndex = 8
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ActionFlowPanel)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(15, 607)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel1.Size = New System.Drawing.Size(1070, 80)
        Me.Panel1.TabIndex = 91
        '
        'ActionFlowPanel
        '
        Me.ActionFlowPanel.Controls.Add(Me.Button3)
        Me.ActionFlowPanel.Controls.Add(Me.ButtonCancel)
        Me.ActionFlowPanel.Controls.Add(Me.Button1)
        Me.ActionFlowPanel.Controls.Add(Me.Button5)
        Me.ActionFlowPanel.Controls.Add(Me.Button4)
        Me.ActionFlowPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.ActionFlowPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.ActionFlowPanel.Location = New System.Drawing.Point(534, 10)
        Me.ActionFlowPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ActionFlowPanel.Name = "ActionFlowPanel"
        Me.ActionFlowPanel.Size = New System.Drawing.Size(536, 70)
        Me.ActionFlowPanel.TabIndex = 92
        Me.ActionFlowPanel.WrapContents = False
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Location = New System.Drawing.Point(434, 8)
        Me.Button3.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Button3.MinimumSize = New System.Drawing.Size(96, 42)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(102, 46)
        Me.Button3.TabIndex = 85
        Me.Button3.Text = "Save"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.CausesValidation = False
        Me.ButtonCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(324, 8)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.ButtonCancel.MinimumSize = New System.Drawing.Size(96, 42)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(102, 46)
        Me.ButtonCancel.TabIndex = 86
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(214, 8)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Button1.MinimumSize = New System.Drawing.Size(96, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(102, 46)
        Me.Button1.TabIndex = 90
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button5
        '
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.Location = New System.Drawing.Point(104, 8)
        Me.Button5.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Button5.MinimumSize = New System.Drawing.Size(96, 42)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(102, 46)
        Me.Button5.TabIndex = 89
        Me.Button5.Text = "Find"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Location = New System.Drawing.Point(-6, 8)
        Me.Button4.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Button4.MinimumSize = New System.Drawing.Size(96, 42)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(102, 46)
        Me.Button4.TabIndex = 88
        Me.Button4.Text = "Edit"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SummaryFieldsGrid)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(0, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(10, 16, 10, 8)
        Me.GroupBox1.Size = New System.Drawing.Size(430, 70)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Summary"
        '
        'SummaryFieldsGrid
        '
        Me.SummaryFieldsGrid.ColumnCount = 12
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.SummaryFieldsGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.SummaryFieldsGrid.Controls.Add(Me.Label6, 0, 0)
        Me.SummaryFieldsGrid.Controls.Add(Me.txt_total_amt, 5, 0)
        Me.SummaryFieldsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SummaryFieldsGrid.Location = New System.Drawing.Point(10, 29)
        Me.SummaryFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.SummaryFieldsGrid.Name = "SummaryFieldsGrid"
        Me.SummaryFieldsGrid.RowCount = 1
        Me.SummaryFieldsGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SummaryFieldsGrid.Size = New System.Drawing.Size(410, 33)
        Me.SummaryFieldsGrid.TabIndex = 0
        '
        'Label6
        '
        Me.SummaryFieldsGrid.SetColumnSpan(Me.Label6, 5)
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Label6.Location = New System.Drawing.Point(4, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(162, 33)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = "Cash Total :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_total_amt
        '
        Me.SummaryFieldsGrid.SetColumnSpan(Me.txt_total_amt, 7)
        Me.txt_total_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_total_amt.Location = New System.Drawing.Point(174, 6)
        Me.txt_total_amt.Margin = New System.Windows.Forms.Padding(4, 6, 4, 4)
        Me.txt_total_amt.Name = "txt_total_amt"
        Me.txt_total_amt.Size = New System.Drawing.Size(232, 20)
        Me.txt_total_amt.TabIndex = 70
        Me.txt_total_amt.TabStop = False
        Me.txt_total_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "BD 20"
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "X"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Visible = False
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(0, 0)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(100, 20)
        Me.TextBox7.TabIndex = 0
        Me.TextBox7.Visible = False
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(0, 0)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(100, 20)
        Me.TextBox19.TabIndex = 0
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox19.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(0, 0)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(100, 20)
        Me.TextBox8.TabIndex = 0
        Me.TextBox8.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 23)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "="
        Me.Label11.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 23)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "BD 20"
        Me.Label20.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(0, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 23)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "X"
        Me.Label21.Visible = False
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(0, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(100, 23)
        Me.Label55.TabIndex = 0
        Me.Label55.Visible = False
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(0, 0)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(100, 20)
        Me.TextBox32.TabIndex = 0
        Me.TextBox32.Visible = False
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(0, 0)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(100, 20)
        Me.TextBox31.TabIndex = 0
        Me.TextBox31.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(0, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 23)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "="
        Me.Label22.Visible = False
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(0, 0)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(100, 20)
        Me.TextBox9.TabIndex = 0
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox9.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(0, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 23)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "BD 20"
        Me.Label12.Visible = False
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(0, 0)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(100, 20)
        Me.TextBox10.TabIndex = 0
        Me.TextBox10.Visible = False
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(0, 0)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        Me.TextBox11.Size = New System.Drawing.Size(100, 20)
        Me.TextBox11.TabIndex = 0
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox11.Visible = False
        '
        'Cash_Deno
        '
        Me.AcceptButton = Me.Button3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainLayout)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(940, 640)
        Me.Name = "Cash_Deno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cash In"
        Me.MainLayout.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.HeaderFieldsGrid.ResumeLayout(False)
        Me.HeaderFieldsGrid.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.LocalCurrencyRowsRoot.ResumeLayout(False)
        Me.LocalCurrencyRowsRoot.PerformLayout()
        Me.LocalCurrencyRowsRootScroll.ResumeLayout(False)
        Me.LocalCurrencyRowsRootScroll.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ForeignCurrencyRowsRoot.ResumeLayout(False)
        Me.ForeignCurrencyRowsRootScroll.ResumeLayout(False)
        Me.ForeignCurrencyRowsRootScroll.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.OtherPaymentsRowsRoot.ResumeLayout(False)
        Me.OtherPaymentsRowsRootScroll.ResumeLayout(False)
        Me.OtherPaymentsRowsRootScroll.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.SummaryRowsLayout.ResumeLayout(False)
        Me.SummaryRowsLayout.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ActionFlowPanel.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.SummaryFieldsGrid.ResumeLayout(False)
        Me.SummaryFieldsGrid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents TextBox19 As TextBox
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents TextBox32 As TextBox
    Friend WithEvents TextBox31 As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents TextBox11 As TextBox
    Private WithEvents MainLayout As TableLayoutPanel
    Private WithEvents HeaderFieldsGrid As TableLayoutPanel
    Private WithEvents GroupBox2 As GroupBox
    Private WithEvents Label1 As Label
    Private WithEvents cid As ComboBox
    Private WithEvents Label4 As Label
    Private WithEvents cname As TextBox
    Private WithEvents Label2 As Label
    Private WithEvents pid As ComboBox
    Private WithEvents Label3 As Label
    Private WithEvents shifttxt As ComboBox
    Private WithEvents Label5 As Label
    Private WithEvents DateTimePicker1 As DateTimePicker
    Private WithEvents TabControl1 As TabControl
    Private WithEvents TabPage1 As TabPage
    Private WithEvents LocalCurrencyRowsRoot As TableLayoutPanel
    Private WithEvents LocalCurrencyRowsRootScroll As Panel
    Private WithEvents LocalCurrencyRowsRootRows As TableLayoutPanel
    Private WithEvents CashKeys1 As MyKeys
    Private WithEvents TabPage2 As TabPage
    Private WithEvents ForeignCurrencyRowsRoot As TableLayoutPanel
    Private WithEvents ForeignCurrencyRowsRootScroll As Panel
    Private WithEvents ForeignCurrencyRowsRootRows As TableLayoutPanel
    Private WithEvents TabPage3 As TabPage
    Private WithEvents OtherPaymentsRowsRoot As TableLayoutPanel
    Private WithEvents OtherPaymentsRowsRootScroll As Panel
    Private WithEvents OtherPaymentsRowsRootRows As TableLayoutPanel
    Private WithEvents TabPage4 As TabPage
    Private WithEvents SummaryRowsLayout As TableLayoutPanel
    Private WithEvents Label7 As Label
    Private WithEvents TextBox1 As TextBox
    Private WithEvents Label13 As Label
    Private WithEvents TextBox2 As TextBox
    Private WithEvents Label14 As Label
    Private WithEvents TextBox3 As TextBox
    Private WithEvents Panel1 As Panel
    Private WithEvents ActionFlowPanel As FlowLayoutPanel
    Private WithEvents Button3 As Button
    Private WithEvents ButtonCancel As Button
    Private WithEvents Button1 As Button
    Private WithEvents Button5 As Button
    Private WithEvents Button4 As Button
    Private WithEvents GroupBox1 As GroupBox
    Private WithEvents SummaryFieldsGrid As TableLayoutPanel
    Private WithEvents Label6 As Label
    Private WithEvents txt_total_amt As TextBox
End Class
