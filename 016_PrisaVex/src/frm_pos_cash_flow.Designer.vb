<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_cash_flow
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_mode = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.contentSplit = New System.Windows.Forms.SplitContainer()
        Me.detailGridLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_detail_title = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.summaryGridLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_summary_title = New System.Windows.Forms.Label()
        Me.footerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_total = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_print = New System.Windows.Forms.Button()
        Me.dg_summary = New System.Windows.Forms.DataGridView()
        Me.mainLayout.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        CType(Me.contentSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentSplit.Panel1.SuspendLayout()
        Me.contentSplit.Panel2.SuspendLayout()
        Me.contentSplit.SuspendLayout()
        Me.detailGridLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.summaryGridLayout.SuspendLayout()
        Me.footerLayout.SuspendLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.GroupBox1, 0, 0)
        Me.mainLayout.Controls.Add(Me.contentSplit, 0, 1)
        Me.mainLayout.Controls.Add(Me.footerLayout, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1179, 618)
        Me.mainLayout.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.filterLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        Me.GroupBox1.Size = New System.Drawing.Size(1147, 74)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 4
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.filterLayout.Controls.Add(Me.Label1, 0, 0)
        Me.filterLayout.Controls.Add(Me.DateTimePicker1, 1, 0)
        Me.filterLayout.Controls.Add(Me.lbl_mode, 3, 0)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(12, 27)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 1
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(1123, 37)
        Me.filterLayout.TabIndex = 0
        '
        'lbl_mode
        '
        Me.lbl_mode.AutoSize = True
        Me.lbl_mode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_mode.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.lbl_mode.ForeColor = System.Drawing.Color.Blue
        Me.lbl_mode.Location = New System.Drawing.Point(1082, 0)
        Me.lbl_mode.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lbl_mode.MinimumSize = New System.Drawing.Size(40, 0)
        Me.lbl_mode.Name = "lbl_mode"
        Me.lbl_mode.Size = New System.Drawing.Size(41, 37)
        Me.lbl_mode.TabIndex = 2
        Me.lbl_mode.Text = "All"
        Me.lbl_mode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Location = New System.Drawing.Point(90, 7)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(292, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 37)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'contentSplit
        '
        Me.contentSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.contentSplit.Location = New System.Drawing.Point(16, 98)
        Me.contentSplit.Margin = New System.Windows.Forms.Padding(4)
        Me.contentSplit.Name = "contentSplit"
        '
        'contentSplit.Panel1
        '
        Me.contentSplit.Panel1.Controls.Add(Me.detailGridLayout)
        Me.contentSplit.Panel1MinSize = 500
        '
        'contentSplit.Panel2
        '
        Me.contentSplit.Panel2.Controls.Add(Me.summaryGridLayout)
        Me.contentSplit.Panel2MinSize = 260
        Me.contentSplit.Size = New System.Drawing.Size(1147, 452)
        Me.contentSplit.SplitterDistance = 770
        Me.contentSplit.SplitterWidth = 12
        Me.contentSplit.TabIndex = 1
        '
        'detailGridLayout
        '
        Me.detailGridLayout.ColumnCount = 1
        Me.detailGridLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailGridLayout.Controls.Add(Me.lbl_detail_title, 0, 0)
        Me.detailGridLayout.Controls.Add(Me.DataGridView1, 0, 1)
        Me.detailGridLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailGridLayout.Location = New System.Drawing.Point(0, 0)
        Me.detailGridLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.detailGridLayout.Name = "detailGridLayout"
        Me.detailGridLayout.RowCount = 2
        Me.detailGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.detailGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailGridLayout.Size = New System.Drawing.Size(770, 452)
        Me.detailGridLayout.TabIndex = 0
        '
        'lbl_detail_title
        '
        Me.lbl_detail_title.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_detail_title.Location = New System.Drawing.Point(0, 0)
        Me.lbl_detail_title.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_detail_title.Name = "lbl_detail_title"
        Me.lbl_detail_title.Padding = New System.Windows.Forms.Padding(16, 0, 8, 0)
        Me.lbl_detail_title.Size = New System.Drawing.Size(770, 38)
        Me.lbl_detail_title.TabIndex = 0
        Me.lbl_detail_title.Text = "Detail Transactions"
        Me.lbl_detail_title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 38)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(770, 414)
        Me.DataGridView1.TabIndex = 1
        '
        'summaryGridLayout
        '
        Me.summaryGridLayout.ColumnCount = 1
        Me.summaryGridLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.summaryGridLayout.Controls.Add(Me.lbl_summary_title, 0, 0)
        Me.summaryGridLayout.Controls.Add(Me.dg_summary, 0, 1)
        Me.summaryGridLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryGridLayout.Location = New System.Drawing.Point(0, 0)
        Me.summaryGridLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryGridLayout.Name = "summaryGridLayout"
        Me.summaryGridLayout.RowCount = 2
        Me.summaryGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.summaryGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.summaryGridLayout.Size = New System.Drawing.Size(365, 452)
        Me.summaryGridLayout.TabIndex = 0
        '
        'lbl_summary_title
        '
        Me.lbl_summary_title.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_summary_title.Location = New System.Drawing.Point(0, 0)
        Me.lbl_summary_title.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_summary_title.Name = "lbl_summary_title"
        Me.lbl_summary_title.Padding = New System.Windows.Forms.Padding(16, 0, 8, 0)
        Me.lbl_summary_title.Size = New System.Drawing.Size(365, 38)
        Me.lbl_summary_title.TabIndex = 0
        Me.lbl_summary_title.Text = "Payment Summary"
        Me.lbl_summary_title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'footerLayout
        '
        Me.footerLayout.ColumnCount = 4
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.footerLayout.Controls.Add(Me.Label2, 0, 0)
        Me.footerLayout.Controls.Add(Me.btn_total, 1, 0)
        Me.footerLayout.Controls.Add(Me.btn_print, 3, 0)
        Me.footerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.footerLayout.Location = New System.Drawing.Point(16, 558)
        Me.footerLayout.Margin = New System.Windows.Forms.Padding(4)
        Me.footerLayout.Name = "footerLayout"
        Me.footerLayout.RowCount = 1
        Me.footerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.Size = New System.Drawing.Size(1147, 44)
        Me.footerLayout.TabIndex = 2
        '
        'btn_total
        '
        Me.btn_total.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_total.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_total.Location = New System.Drawing.Point(56, 4)
        Me.btn_total.Margin = New System.Windows.Forms.Padding(8, 4, 4, 4)
        Me.btn_total.Name = "btn_total"
        Me.btn_total.Size = New System.Drawing.Size(238, 36)
        Me.btn_total.TabIndex = 2
        Me.btn_total.TabStop = False
        Me.btn_total.Text = "0"
        Me.btn_total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_total.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 44)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Total"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_print
        '
        Me.btn_print.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_print.Location = New System.Drawing.Point(971, 4)
        Me.btn_print.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(172, 36)
        Me.btn_print.TabIndex = 4
        Me.btn_print.Text = "Print"
        Me.btn_print.UseVisualStyleBackColor = True
        Me.btn_print.Visible = False
        '
        'dg_summary
        '
        Me.dg_summary.AllowUserToAddRows = False
        Me.dg_summary.AllowUserToDeleteRows = False
        Me.dg_summary.AllowUserToResizeRows = False
        Me.dg_summary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_summary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_summary.Location = New System.Drawing.Point(0, 38)
        Me.dg_summary.Margin = New System.Windows.Forms.Padding(0)
        Me.dg_summary.Name = "dg_summary"
        Me.dg_summary.ReadOnly = True
        Me.dg_summary.RowHeadersVisible = False
        Me.dg_summary.Size = New System.Drawing.Size(365, 414)
        Me.dg_summary.TabIndex = 1
        '
        'frm_pos_cash_flow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1179, 618)
        Me.Controls.Add(Me.mainLayout)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(900, 520)
        Me.Name = "frm_pos_cash_flow"
        Me.Text = "Cash Flow"
        Me.mainLayout.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.filterLayout.PerformLayout()
        Me.contentSplit.Panel1.ResumeLayout(False)
        Me.contentSplit.Panel2.ResumeLayout(False)
        CType(Me.contentSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentSplit.ResumeLayout(False)
        Me.detailGridLayout.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.summaryGridLayout.ResumeLayout(False)
        Me.footerLayout.ResumeLayout(False)
        Me.footerLayout.PerformLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents contentSplit As SplitContainer
    Friend WithEvents detailGridLayout As TableLayoutPanel
    Friend WithEvents lbl_detail_title As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents summaryGridLayout As TableLayoutPanel
    Friend WithEvents lbl_summary_title As Label
    Friend WithEvents footerLayout As TableLayoutPanel
    Friend WithEvents btn_total As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btn_print As Button
    Friend WithEvents dg_summary As DataGridView
    Friend WithEvents lbl_mode As Label
End Class
