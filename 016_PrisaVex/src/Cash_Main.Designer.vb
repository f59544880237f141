Partial Class Cash_Main

    'Places the controls that Cash_Main.vb declares. The bill grid (PosTransactionGrid) is added
    'to pnl_header at run time, and the layout code of the other parts sizes what is set here.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlSplitContainerHost = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.pnl_header = New System.Windows.Forms.Panel()
        Me.pnl_filter_grid = New System.Windows.Forms.Panel()
        Me.cashFilterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_filter_grid = New System.Windows.Forms.TextBox()
        Me.btn_filter = New System.Windows.Forms.Button()
        Me.btn_close_filter = New System.Windows.Forms.Button()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cashSummaryLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_bill_amt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_bill_vat = New System.Windows.Forms.Label()
        Me.lbl_nomqty = New System.Windows.Forms.Label()
        Me.lbl_qty = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btn_bill_discount = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnCollectBill = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_sales_rep = New System.Windows.Forms.Button()
        Me.btn_remove_sales_rep = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnAddSchedual = New System.Windows.Forms.Button()
        Me.btnRemoveSchedual = New System.Windows.Forms.Button()
        Me.pnlZatcaStatusBadgeHost = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOrderMode = New System.Windows.Forms.Button()
        Me.btn_remove = New System.Windows.Forms.Button()
        Me.btn_tran_rep = New System.Windows.Forms.Button()
        Me.btn_filter_bill_item = New System.Windows.Forms.Button()
        Me.btnModifires = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Usr_pos_shortcut1 = New Global.PrisaVex.usr_pos_shortcut()
        Me.cashFunctionLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PosFunctionKeys1 = New POSFunctionKeys()
        Me.cashSearchLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtbarcode = New System.Windows.Forms.TextBox()
        Me.btnFindItem = New System.Windows.Forms.Button()
        Me.btn_numbad = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSplitContainerHost.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnl_header.SuspendLayout()
        Me.pnl_filter_grid.SuspendLayout()
        Me.cashFilterLayout.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.cashSummaryLayout.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cashFunctionLayout.SuspendLayout()
        Me.cashSearchLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSplitContainerHost: the whole client area
        '
        Me.pnlSplitContainerHost.Controls.Add(Me.SplitContainer2)
        Me.pnlSplitContainerHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSplitContainerHost.Name = "pnlSplitContainerHost"
        '
        'SplitContainer2: the bill on top, shortcuts and function keys below
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Size = New System.Drawing.Size(1264, 721)
        Me.SplitContainer2.SplitterDistance = 360
        Me.SplitContainer2.SplitterWidth = 8
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'Panel5: holds the bill lines
        '
        Me.Panel5.Controls.Add(Me.pnl_header)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Name = "Panel5"
        '
        'pnl_header: the painted transaction grid, its filter bar and scroll bar
        '
        Me.pnl_header.Controls.Add(Me.VScrollBar1)
        Me.pnl_header.Controls.Add(Me.pnl_filter_grid)
        Me.pnl_header.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_header.Name = "pnl_header"
        '
        'pnl_filter_grid
        '
        Me.pnl_filter_grid.Controls.Add(Me.cashFilterLayout)
        Me.pnl_filter_grid.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_filter_grid.Name = "pnl_filter_grid"
        Me.pnl_filter_grid.Size = New System.Drawing.Size(600, 40)
        Me.pnl_filter_grid.Visible = False
        '
        'cashFilterLayout
        '
        Me.cashFilterLayout.ColumnCount = 4
        Me.cashFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.cashFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.cashFilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.cashFilterLayout.RowCount = 1
        Me.cashFilterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashFilterLayout.Controls.Add(Me.Label6, 0, 0)
        Me.cashFilterLayout.Controls.Add(Me.txt_filter_grid, 1, 0)
        Me.cashFilterLayout.Controls.Add(Me.btn_filter, 2, 0)
        Me.cashFilterLayout.Controls.Add(Me.btn_close_filter, 3, 0)
        Me.cashFilterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cashFilterLayout.Name = "cashFilterLayout"
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Filter"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt_filter_grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_filter_grid.Name = "txt_filter_grid"
        Me.btn_filter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_filter.Name = "btn_filter"
        Me.btn_filter.Text = "Filter"
        Me.btn_close_filter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_close_filter.Name = "btn_close_filter"
        Me.btn_close_filter.Text = "X"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar1.Name = "VScrollBar1"
        '
        'Panel2: the bill summary card
        '
        Me.Panel2.Controls.Add(Me.cashSummaryLayout)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(300, 360)
        '
        'cashSummaryLayout: caption, value, remove button; seven rows, then the badge host
        '
        Me.cashSummaryLayout.ColumnCount = 3
        Me.cashSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.cashSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.cashSummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.cashSummaryLayout.RowCount = 8
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.cashSummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashSummaryLayout.Controls.Add(Me.Label3, 0, 0)
        Me.cashSummaryLayout.Controls.Add(Me.lbl_bill_amt, 1, 0)
        Me.cashSummaryLayout.Controls.Add(Me.Label4, 0, 1)
        Me.cashSummaryLayout.Controls.Add(Me.lbl_bill_vat, 1, 1)
        Me.cashSummaryLayout.Controls.Add(Me.lbl_nomqty, 0, 2)
        Me.cashSummaryLayout.Controls.Add(Me.lbl_qty, 1, 2)
        Me.cashSummaryLayout.Controls.Add(Me.Label13, 0, 3)
        Me.cashSummaryLayout.Controls.Add(Me.btn_bill_discount, 1, 3)
        Me.cashSummaryLayout.Controls.Add(Me.Label14, 0, 4)
        Me.cashSummaryLayout.Controls.Add(Me.btnCollectBill, 1, 4)
        Me.cashSummaryLayout.Controls.Add(Me.Label1, 0, 5)
        Me.cashSummaryLayout.Controls.Add(Me.btn_sales_rep, 1, 5)
        Me.cashSummaryLayout.Controls.Add(Me.btn_remove_sales_rep, 2, 5)
        Me.cashSummaryLayout.Controls.Add(Me.Label7, 0, 6)
        Me.cashSummaryLayout.Controls.Add(Me.btnAddSchedual, 1, 6)
        Me.cashSummaryLayout.Controls.Add(Me.btnRemoveSchedual, 2, 6)
        Me.cashSummaryLayout.Controls.Add(Me.pnlZatcaStatusBadgeHost, 0, 7)
        Me.cashSummaryLayout.SetColumnSpan(Me.lbl_bill_amt, 2)
        Me.cashSummaryLayout.SetColumnSpan(Me.lbl_bill_vat, 2)
        Me.cashSummaryLayout.SetColumnSpan(Me.lbl_qty, 2)
        Me.cashSummaryLayout.SetColumnSpan(Me.btn_bill_discount, 2)
        Me.cashSummaryLayout.SetColumnSpan(Me.btnCollectBill, 2)
        Me.cashSummaryLayout.SetColumnSpan(Me.pnlZatcaStatusBadgeHost, 3)
        Me.cashSummaryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cashSummaryLayout.Name = "cashSummaryLayout"
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Total"
        Me.lbl_bill_amt.Name = "lbl_bill_amt"
        Me.lbl_bill_amt.Text = "0.00"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "VAT"
        Me.lbl_bill_vat.Name = "lbl_bill_vat"
        Me.lbl_bill_vat.Text = "0.00"
        Me.lbl_nomqty.Name = "lbl_nomqty"
        Me.lbl_nomqty.Text = "Qty"
        Me.lbl_qty.Name = "lbl_qty"
        Me.lbl_qty.Text = "0"
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Discount"
        Me.btn_bill_discount.Name = "btn_bill_discount"
        Me.btn_bill_discount.Text = "0.00"
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Net"
        Me.btnCollectBill.Name = "btnCollectBill"
        Me.btnCollectBill.Text = "0.00"
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Sales Rep"
        Me.btn_sales_rep.Name = "btn_sales_rep"
        Me.btn_sales_rep.Text = "Sales Rep"
        Me.btn_remove_sales_rep.Name = "btn_remove_sales_rep"
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Schedule"
        Me.btnAddSchedual.Name = "btnAddSchedual"
        Me.btnAddSchedual.Text = "Schedule"
        Me.btnRemoveSchedual.Name = "btnRemoveSchedual"
        Me.pnlZatcaStatusBadgeHost.Name = "pnlZatcaStatusBadgeHost"
        Me.pnlZatcaStatusBadgeHost.Visible = False
        For Each summaryControl As System.Windows.Forms.Control In Me.cashSummaryLayout.Controls
            summaryControl.Dock = System.Windows.Forms.DockStyle.Fill
        Next
        '
        'FlowLayoutPanel1: the action rail beside the bill
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOrderMode)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_remove)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_tran_rep)
        Me.FlowLayoutPanel1.Controls.Add(Me.btn_filter_bill_item)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnModifires)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(92, 360)
        Me.FlowLayoutPanel1.WrapContents = False
        Me.btnOrderMode.Name = "btnOrderMode"
        Me.btnOrderMode.Size = New System.Drawing.Size(76, 80)
        Me.btnOrderMode.Text = "Order Mode"
        Me.btn_remove.Name = "btn_remove"
        Me.btn_remove.Size = New System.Drawing.Size(76, 56)
        Me.btn_remove.Text = "Remove"
        Me.btn_tran_rep.Name = "btn_tran_rep"
        Me.btn_tran_rep.Size = New System.Drawing.Size(76, 56)
        Me.btn_tran_rep.Text = "Line Rep"
        Me.btn_filter_bill_item.Name = "btn_filter_bill_item"
        Me.btn_filter_bill_item.Size = New System.Drawing.Size(76, 56)
        Me.btn_filter_bill_item.Text = "Filter"
        Me.btnModifires.Name = "btnModifires"
        Me.btnModifires.Size = New System.Drawing.Size(76, 56)
        Me.btnModifires.Text = "Modifiers"
        '
        'SplitContainer1: item shortcuts on the left, function keys and barcode search on the right
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(1264, 353)
        Me.SplitContainer1.SplitterDistance = 750
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.Panel1.Controls.Add(Me.Usr_pos_shortcut1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cashFunctionLayout)
        Me.Usr_pos_shortcut1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Usr_pos_shortcut1.Name = "Usr_pos_shortcut1"
        '
        'cashFunctionLayout: PosFunctionKeys1 in cell (0,0), the search bar in row 1
        '
        Me.cashFunctionLayout.ColumnCount = 1
        Me.cashFunctionLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashFunctionLayout.RowCount = 2
        Me.cashFunctionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashFunctionLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.cashFunctionLayout.Controls.Add(Me.PosFunctionKeys1, 0, 0)
        Me.cashFunctionLayout.Controls.Add(Me.cashSearchLayout, 0, 1)
        Me.cashFunctionLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cashFunctionLayout.Name = "cashFunctionLayout"
        Me.PosFunctionKeys1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PosFunctionKeys1.Name = "PosFunctionKeys1"
        '
        'cashSearchLayout: barcode box, find, keypad
        '
        Me.cashSearchLayout.ColumnCount = 3
        Me.cashSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.cashSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.cashSearchLayout.RowCount = 1
        Me.cashSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.cashSearchLayout.Controls.Add(Me.txtbarcode, 0, 0)
        Me.cashSearchLayout.Controls.Add(Me.btnFindItem, 1, 0)
        Me.cashSearchLayout.Controls.Add(Me.btn_numbad, 2, 0)
        Me.cashSearchLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cashSearchLayout.Name = "cashSearchLayout"
        Me.txtbarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtbarcode.Font = New System.Drawing.Font("Segoe UI", 17.3!, System.Drawing.FontStyle.Bold)
        Me.txtbarcode.Name = "txtbarcode"
        Me.btnFindItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFindItem.Name = "btnFindItem"
        Me.btnFindItem.Text = "..."
        Me.btn_numbad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_numbad.Name = "btn_numbad"
        Me.btn_numbad.Text = "#"
        '
        'Timer1: the safe-mode clock, one tick a second
        '
        Me.Timer1.Interval = 1000
        '
        'Cash_Main
        '
        Me.ClientSize = New System.Drawing.Size(1264, 721)
        Me.Controls.Add(Me.pnlSplitContainerHost)
        Me.KeyPreview = True
        Me.Name = "Cash_Main"
        Me.Text = "Point of Sale"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.cashSearchLayout.ResumeLayout(False)
        Me.cashSearchLayout.PerformLayout()
        Me.cashFunctionLayout.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.cashSummaryLayout.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.cashFilterLayout.ResumeLayout(False)
        Me.cashFilterLayout.PerformLayout()
        Me.pnl_filter_grid.ResumeLayout(False)
        Me.pnl_header.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.pnlSplitContainerHost.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
