' Shows a bill summary report in a sortable grid, with a one-row totals grid beneath it and a
' separate vertical scroll bar, and exports the same data to Excel, to PDF or to an HTML print
' preview. The constructor stores the filter text and calls LoadSummary. LoadSummary asks
' BillSummaryReportService for a model, turns it into a DataTable, and rebuilds the grid columns:
' fixed ones, then one per payment column in the model, then a button column. It clones those
' columns into the footer and binds both grids. After that, grid events keep three things in step:
' the footer's column widths and horizontal offset follow the main grid, the scroll bar mirrors
' the first displayed row, and row colours are recomputed from the canceled and has-payments flags
' and the hovered row. Clicking a bill number or pressing Enter on it opens a bill preview dialog,
' and the action button re-settles the bill and reloads everything when that reports success.
Imports System.IO
Imports System.Text
Imports GreenTechPrint

Public Class frmBillSummaryViewer
    ''' <summary>
    ''' These names are shared by the DataTable columns, the grid column Name and DataPropertyName,
    ''' and the footer table, so a row value, a grid column and a footer cell are all found by the
    ''' same key. has_payments and is_canceled exist only in the tables and never get a grid column;
    ''' they only drive row colours.
    ''' </summary>
    Private Const ColumnBillNo As String = "bill_no"
    Private Const ColumnBranchCode As String = "branch_code"
    Private Const ColumnShiftId As String = "shift_id"
    Private Const ColumnSalesDate As String = "sales_date"
    Private Const ColumnAmount As String = "amount"
    Private Const ColumnDisc As String = "disc"
    Private Const ColumnVat As String = "vat"
    Private Const ColumnNet As String = "net"
    Private Const ColumnOrderMode As String = "order_mode"
    Private Const ColumnAction As String = "action_button"
    Private Const ColumnHasPayments As String = "has_payments"
    Private Const ColumnIsCanceled As String = "is_canceled"

    ''' <summary>
    ''' A DataGridView subclass that turns on double buffering through both the DoubleBuffered
    ''' property and the control style bits, which reduces flicker when rows are repainted often.
    ''' </summary>
    Public Class DoubleBufferedDataGridView
        Inherits DataGridView

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            ' Applies the style bits set just above to the control.
            UpdateStyles()
        End Sub
    End Class

    ''' <summary>
    ''' The filter inputs are kept as passed, with Nothing replaced by an empty string, and are
    ''' handed to the report service again on every reload.
    ''' </summary>
    Private ReadOnly _fromDateText As String
    Private ReadOnly _toDateText As String
    Private ReadOnly _branchCode As String
    ''' <summary>
    ''' LoadSummary replaces these two together: the table is the grid's DataSource, and the model
    ''' is what selection lookups, totals and exports read, so both must come from the same load.
    ''' </summary>
    Private _summaryModel As BillSummaryReportModel
    Private _summaryTable As DataTable
    ''' <summary>
    ''' Index of the grid row under the mouse, or -1 when there is none. ApplyRowStyles gives that
    ''' row a hover shade unless it is selected.
    ''' </summary>
    Private _hoverRowIndex As Integer = -1
    ''' <summary>
    ''' Created once and reused by StyleFooter, which runs again on every column width change.
    ''' </summary>
    Private ReadOnly _footerFont As New Font("Segoe UI Semibold", 9.5, FontStyle.Bold)

    ''' <summary>
    ''' The order matters. The designer controls must exist before InitializeRuntime styles them and
    ''' wires events, and the handlers must be attached before LoadSummary binds data, so that
    ''' DataBindingComplete already syncs the footer and the scroll bar.
    ''' </summary>
    Public Sub New(fromDateText As String, toDateText As String, branchCode As String)
        _fromDateText = If(fromDateText, String.Empty)
        _toDateText = If(toDateText, String.Empty)
        _branchCode = If(branchCode, String.Empty)

        InitializeComponent()
        InitializeRuntime()
        LoadSummary()
    End Sub

    ''' <summary>
    ''' Styles the four toolbar buttons and both grids, then attaches every event handler in code.
    ''' None of these handlers use Handles clauses, so dropping an AddHandler line silently turns
    ''' that behaviour off.
    ''' </summary>
    Private Sub InitializeRuntime()
        ConfigureActionButton(btnExportExcel)
        ConfigureActionButton(btnExportPdf)
        ConfigureActionButton(btnPrintPreview)
        ConfigureActionButton(btnCloseViewer)

        ConfigureGrid(dgvSummary, includeHeaders:=True)
        ' Only the horizontal bar stays on the grid. Vertical scrolling goes through
        ' vSummaryScroll, which the handlers below keep aligned to whole rows.
        dgvSummary.ScrollBars = ScrollBars.Horizontal
        dgvSummary.AllowUserToResizeColumns = True
        dgvSummary.AllowUserToOrderColumns = False
        dgvSummary.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvSummary.MultiSelect = False

        ' The footer is a single-row grid with no headers and no scroll bars. Its horizontal
        ' offset is always copied from the main grid and is never driven by the user.
        ConfigureGrid(dgvFooter, includeHeaders:=False)
        dgvFooter.Height = 40
        dgvFooter.ScrollBars = ScrollBars.None
        dgvFooter.ColumnHeadersVisible = False
        dgvFooter.AllowUserToResizeColumns = False
        dgvFooter.ReadOnly = True
        dgvFooter.Enabled = True
        ' The selection colours equal the footer row colours that StyleFooter sets, so the footer
        ' row never looks selected.
        dgvFooter.DefaultCellStyle.SelectionBackColor = Color.FromArgb(237, 242, 247)
        dgvFooter.DefaultCellStyle.SelectionForeColor = Color.FromArgb(31, 48, 67)

        ' These are starting values only. UpdateVerticalScrollBar sets LargeChange to the visible
        ' page size once rows exist.
        vSummaryScroll.LargeChange = 1
        vSummaryScroll.SmallChange = 1

        AddHandler btnExportExcel.Click, AddressOf btnExportExcel_Click
        AddHandler btnExportPdf.Click, AddressOf btnExportPdf_Click
        AddHandler btnPrintPreview.Click, AddressOf btnPrintPreview_Click
        AddHandler btnCloseViewer.Click, Sub() Me.Close()
        AddHandler dgvSummary.CellContentClick, AddressOf dgvSummary_CellContentClick
        AddHandler dgvSummary.KeyDown, AddressOf dgvSummary_KeyDown
        AddHandler dgvSummary.SelectionChanged, AddressOf dgvSummary_SelectionChanged
        AddHandler dgvSummary.Scroll, AddressOf dgvSummary_Scroll
        AddHandler dgvSummary.ColumnWidthChanged, AddressOf dgvSummary_ColumnWidthChanged
        AddHandler dgvSummary.Sorted, AddressOf dgvSummary_Sorted
        AddHandler dgvSummary.CellMouseEnter, AddressOf dgvSummary_CellMouseEnter
        AddHandler dgvSummary.CellMouseLeave, AddressOf dgvSummary_CellMouseLeave
        AddHandler dgvSummary.DataBindingComplete, AddressOf dgvSummary_DataBindingComplete
        ' A resize changes how many rows fit, so the scroll bar range must be recomputed.
        AddHandler dgvSummary.Resize, AddressOf dgvSummary_ViewportChanged
        ' Both grids share one handler that swallows cell data errors.
        AddHandler dgvSummary.DataError, AddressOf Grid_DataError
        AddHandler dgvFooter.DataError, AddressOf Grid_DataError
        AddHandler dgvSummary.MouseWheel, AddressOf dgvSummary_MouseWheel
        AddHandler vSummaryScroll.Scroll, AddressOf vSummaryScroll_Scroll
    End Sub

    ''' <summary>
    ''' Gives each toolbar button the same flat look, with hover and pressed shades.
    ''' </summary>
    Private Sub ConfigureActionButton(button As Button)
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 1
        button.FlatAppearance.BorderColor = Color.FromArgb(188, 198, 210)
        button.FlatAppearance.MouseOverBackColor = Color.FromArgb(226, 234, 243)
        button.FlatAppearance.MouseDownBackColor = Color.FromArgb(214, 224, 236)
        button.BackColor = Color.White
        button.ForeColor = Color.FromArgb(35, 52, 73)
        button.Font = New Font("Segoe UI", 9.5, FontStyle.Regular)
        button.UseVisualStyleBackColor = False
    End Sub

    ''' <summary>
    ''' Shared look for both grids. includeHeaders only switches header visibility and header height
    ''' (38 when shown, 22 otherwise). AutoGenerateColumns is off so that only the columns added in
    ''' BuildColumns appear, even though the bound tables also hold the flag columns.
    ''' </summary>
    Private Sub ConfigureGrid(grid As DataGridView, includeHeaders As Boolean)
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.GridColor = Color.FromArgb(226, 231, 238)
        grid.EnableHeadersVisualStyles = False
        grid.RowHeadersVisible = False
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.ReadOnly = True
        grid.MultiSelect = False
        grid.AutoGenerateColumns = False
        grid.RowTemplate.Height = 34
        grid.Font = New Font("Segoe UI", 9.5, FontStyle.Regular)
        grid.ColumnHeadersVisible = includeHeaders
        grid.ColumnHeadersHeight = If(includeHeaders, 38, 22)
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.StandardTab = True

        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(42, 56, 72)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(214, 230, 246)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(23, 39, 57)
        grid.DefaultCellStyle.Padding = New Padding(4, 0, 4, 0)

        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grid.AlternatingRowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(214, 230, 246)
        grid.AlternatingRowsDefaultCellStyle.SelectionForeColor = Color.FromArgb(23, 39, 57)

        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(242, 245, 249)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(33, 52, 74)
        grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(242, 245, 249)
        grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.FromArgb(33, 52, 74)
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 10.0, FontStyle.Bold)
        grid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Rebuilds the whole view from a fresh model. _summaryTable must be assigned before
    ''' BuildFooterTable, which copies its schema. BuildColumns must run before binding so that
    ''' DataPropertyName values meet matching table columns. SyncFooterColumns needs the footer
    ''' bound, so it runs after both DataSource assignments.
    ''' </summary>
    Private Sub LoadSummary()
        _summaryModel = BillSummaryReportService.Build(_fromDateText, _toDateText, _branchCode)
        _summaryTable = BuildGridTable(_summaryModel)

        lblSubtitle.Text = BuildSubtitle(_summaryModel)
        BuildColumns()

        dgvSummary.DataSource = _summaryTable
        dgvFooter.DataSource = BuildFooterTable(_summaryModel)

        SyncFooterColumns()
        UpdateVerticalScrollBar()
        ApplyRowStyles()
    End Sub

    ''' <summary>
    ''' Joins the optional parts with three spaces and always ends with the bill count. For example,
    ''' with no dates, branch B1 and three rows, the result is "Branch B1   3 bill(s)".
    ''' </summary>
    Private Function BuildSubtitle(model As BillSummaryReportModel) As String
        Dim items As New List(Of String)

        If model.FromDate.HasValue Then
            items.Add("From " & model.FromDate.Value.ToString("yyyy-MM-dd"))
        End If

        If model.ToDate.HasValue Then
            items.Add("To " & model.ToDate.Value.ToString("yyyy-MM-dd"))
        End If

        If Not String.IsNullOrWhiteSpace(model.BranchCode) Then
            items.Add("Branch " & model.BranchCode)
        End If

        items.Add(model.Rows.Count.ToString() & " bill(s)")
        Return String.Join("   ", items)
    End Function

    ''' <summary>
    ''' Clears both grids first, so a reload after re-settlement does not duplicate columns. The
    ''' footer receives a clone of every main-grid column in the same order, which is what lets
    ''' SyncFooterColumns match widths by index. Each payment name is used as the grid column name,
    ''' the table column and the header text.
    ''' </summary>
    Private Sub BuildColumns()
        dgvSummary.Columns.Clear()
        dgvFooter.Columns.Clear()

        AddBillNoColumn()
        AddTextColumn(ColumnBranchCode, "Branch", 85, DataGridViewContentAlignment.MiddleLeft)
        AddTextColumn(ColumnShiftId, "Shift", 70, DataGridViewContentAlignment.MiddleCenter)
        AddTextColumn(ColumnSalesDate, "Sales Date", 105, DataGridViewContentAlignment.MiddleCenter)
        AddAmountColumn(ColumnAmount, "Amount", 95)
        AddAmountColumn(ColumnDisc, "Disc", 85)
        AddAmountColumn(ColumnVat, "VAT", 85)
        AddAmountColumn(ColumnNet, "Net", 95)
        AddTextColumn(ColumnOrderMode, "Order Mode", 120, DataGridViewContentAlignment.MiddleLeft)

        For Each paymentColumn In _summaryModel.PaymentColumns
            AddAmountColumn(paymentColumn, paymentColumn, 120)
        Next

        AddActionColumn()

        For Each gridColumn As DataGridViewColumn In dgvSummary.Columns
            ' The clone keeps DataPropertyName, so each footer column binds the same-named column
            ' of the footer table.
            Dim footerColumn = CType(gridColumn.Clone(), DataGridViewColumn)
            ' The footer holds a single row, so sorting is turned off on its columns.
            footerColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            dgvFooter.Columns.Add(footerColumn)
        Next

    End Sub

    ''' <summary>
    ''' The bill number is shown as a link. Clicking it, or pressing Enter on it, opens the bill
    ''' preview. Automatic sorting sorts on the integer table column, so bill 10 sorts after bill 9.
    ''' </summary>
    Private Sub AddBillNoColumn()
        Dim column As New DataGridViewLinkColumn()
        column.Name = ColumnBillNo
        column.DataPropertyName = ColumnBillNo
        column.HeaderText = "Bill No"
        column.Width = 90
        column.MinimumWidth = 60
        column.SortMode = DataGridViewColumnSortMode.Automatic
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Set once the column is in the grid: Mono's setter reads the grid.
        dgvSummary.Columns.Add(column)
        ' The three link colours are the same and visited tracking is off, so a bill number never
        ' changes colour after it has been opened.
        column.LinkBehavior = LinkBehavior.HoverUnderline
        column.LinkColor = Color.FromArgb(29, 78, 216)
        column.ActiveLinkColor = Color.FromArgb(29, 78, 216)
        column.VisitedLinkColor = Color.FromArgb(29, 78, 216)
        column.TrackVisitedState = False
    End Sub

    ''' <summary>
    ''' The name doubles as DataPropertyName, so it must match a column created in BuildGridTable or
    ''' the cell stays empty.
    ''' </summary>
    Private Sub AddTextColumn(name As String,
                              headerText As String,
                              width As Integer,
                              alignment As DataGridViewContentAlignment)
        Dim column As New DataGridViewTextBoxColumn()
        column.Name = name
        column.DataPropertyName = name
        column.HeaderText = headerText
        column.Width = width
        column.MinimumWidth = 60
        column.SortMode = DataGridViewColumnSortMode.Automatic
        column.DefaultCellStyle.Alignment = alignment
        dgvSummary.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' "N3" shows the Decimal with group separators and three decimals in the current culture; for
    ''' example, 1234.5 shows as 1,234.500 under an English culture.
    ''' </summary>
    Private Sub AddAmountColumn(name As String, headerText As String, width As Integer)
        Dim column As New DataGridViewTextBoxColumn()
        column.Name = name
        column.DataPropertyName = name
        column.HeaderText = headerText
        column.Width = width
        column.MinimumWidth = 70
        column.SortMode = DataGridViewColumnSortMode.Automatic
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        column.DefaultCellStyle.Format = "N3"
        dgvSummary.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' The column has no DataPropertyName, so it is unbound. UseColumnTextForButtonValue shows
    ''' "Re-Settle" on every row. BuildExportTable skips this column by name.
    ''' </summary>
    Private Sub AddActionColumn()
        Dim column As New DataGridViewButtonColumn()
        column.Name = ColumnAction
        column.HeaderText = "Action"
        column.Text = "Re-Settle"
        column.UseColumnTextForButtonValue = True
        column.Width = 120
        column.MinimumWidth = 100
        column.FlatStyle = FlatStyle.Flat
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvSummary.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Flattens the model into typed columns, so automatic sorting compares numbers, not text, for
    ''' bill, shift and amounts. The sales date is stored as a fixed-width, year-first yyyy-MM-dd
    ''' string, which still sorts in date order.
    ''' </summary>
    Private Function BuildGridTable(model As BillSummaryReportModel) As DataTable
        Dim table As New DataTable("Summary")
        table.Columns.Add(ColumnBillNo, GetType(Integer))
        table.Columns.Add(ColumnBranchCode, GetType(String))
        table.Columns.Add(ColumnShiftId, GetType(Integer))
        table.Columns.Add(ColumnSalesDate, GetType(String))
        table.Columns.Add(ColumnAmount, GetType(Decimal))
        table.Columns.Add(ColumnDisc, GetType(Decimal))
        table.Columns.Add(ColumnVat, GetType(Decimal))
        table.Columns.Add(ColumnNet, GetType(Decimal))
        table.Columns.Add(ColumnOrderMode, GetType(String))
        table.Columns.Add(ColumnHasPayments, GetType(Boolean))
        table.Columns.Add(ColumnIsCanceled, GetType(Boolean))

        ' Payment columns come after the fixed ones. A payment name equal to an existing column
        ' name would make Columns.Add throw DuplicateNameException.
        For Each paymentColumn In model.PaymentColumns
            table.Columns.Add(paymentColumn, GetType(Decimal))
        Next

        For Each summaryRow In model.Rows
            Dim row = table.NewRow()
            row(ColumnBillNo) = summaryRow.BillNo
            row(ColumnBranchCode) = summaryRow.BranchCode
            row(ColumnShiftId) = summaryRow.ShiftId
            row(ColumnSalesDate) = summaryRow.SalesDate.ToString("yyyy-MM-dd")
            row(ColumnAmount) = summaryRow.GrossAmount
            row(ColumnDisc) = summaryRow.DiscountAmount
            row(ColumnVat) = summaryRow.VatAmount
            row(ColumnNet) = summaryRow.NetAmount
            row(ColumnOrderMode) = summaryRow.OrderMode
            row(ColumnHasPayments) = summaryRow.HasPayments
            row(ColumnIsCanceled) = summaryRow.IsCanceled

            ' Every row gets a value for every payment column: 0 when the bill's PaymentValues has
            ' no entry for that name, so the Decimal column never holds DBNull.
            For Each paymentColumn In model.PaymentColumns
                row(paymentColumn) = If(summaryRow.PaymentValues.ContainsKey(paymentColumn),
                                        summaryRow.PaymentValues(paymentColumn),
                                        0D)
            Next

            table.Rows.Add(row)
        Next

        Return table
    End Function

    ''' <summary>
    ''' Copies the summary table's schema, so the cloned footer columns find the same
    ''' DataPropertyName values. "TOTAL" goes in the branch column because that column is a String;
    ''' the integer and text columns that have no total get DBNull.
    ''' </summary>
    Private Function BuildFooterTable(model As BillSummaryReportModel) As DataTable
        Dim table As New DataTable("Footer")

        For Each column As DataColumn In _summaryTable.Columns
            table.Columns.Add(column.ColumnName, column.DataType)
        Next

        Dim footerRow = table.NewRow()
        footerRow(ColumnBillNo) = DBNull.Value
        footerRow(ColumnBranchCode) = "TOTAL"
        footerRow(ColumnShiftId) = DBNull.Value
        footerRow(ColumnSalesDate) = DBNull.Value
        footerRow(ColumnAmount) = model.Totals.GrossAmount
        footerRow(ColumnDisc) = model.Totals.DiscountAmount
        footerRow(ColumnVat) = model.Totals.VatAmount
        footerRow(ColumnNet) = model.Totals.NetAmount
        footerRow(ColumnOrderMode) = DBNull.Value
        footerRow(ColumnHasPayments) = True
        footerRow(ColumnIsCanceled) = False

        ' A payment column with no entry in PaymentTotals gets 0.
        For Each paymentColumn In model.PaymentColumns
            footerRow(paymentColumn) = If(model.Totals.PaymentTotals.ContainsKey(paymentColumn),
                                          model.Totals.PaymentTotals(paymentColumn),
                                          0D)
        Next

        table.Rows.Add(footerRow)

        Return table
    End Function

    ''' <summary>
    ''' Reads the key fields from the bound DataRowView, not by grid position, so the lookup still
    ''' works after the grid has been sorted. It throws when no row is current, and returns Nothing
    ''' when no model row matches; callers turn that Nothing into an error.
    ''' </summary>
    Private Function GetSelectedSummaryRow() As BillSummaryRow
        If dgvSummary.CurrentRow Is Nothing OrElse dgvSummary.CurrentRow.DataBoundItem Is Nothing Then
            Throw New Exception("Select a bill row first.")
        End If

        Dim rowView = TryCast(dgvSummary.CurrentRow.DataBoundItem, DataRowView)
        If rowView Is Nothing Then
            Throw New Exception("Select a bill row first.")
        End If

        Dim billNo = Convert.ToInt32(rowView.Row(ColumnBillNo))
        Dim branchCode = Convert.ToString(rowView.Row(ColumnBranchCode))
        Dim shiftId = Convert.ToInt32(rowView.Row(ColumnShiftId))

        ' Bill number, branch (ignoring case) and shift together form the match key against the
        ' model rows.
        Return _summaryModel.Rows.FirstOrDefault(Function(x) x.BillNo = billNo AndAlso
                                                           String.Equals(x.BranchCode, branchCode, StringComparison.OrdinalIgnoreCase) AndAlso
                                                           x.ShiftId = shiftId)
    End Function

    ''' <summary>
    ''' Builds a one-row "bill" table for the preview form. sales_date is a DateTime here, unlike
    ''' the string in the grid table. stampdatetime repeats the sales date, and user_name is an
    ''' empty string.
    ''' </summary>
    Private Function BuildSelectedBillDataSet(row As BillSummaryRow) As DataSet
        Dim ds As New DataSet()

        Dim dt As New DataTable("bill")
        dt.Columns.Add(ColumnBillNo, GetType(Integer))
        dt.Columns.Add("net_amt", GetType(Decimal))
        dt.Columns.Add(ColumnSalesDate, GetType(DateTime))
        dt.Columns.Add("stampdatetime", GetType(DateTime))
        dt.Columns.Add(ColumnShiftId, GetType(Integer))
        dt.Columns.Add(ColumnBranchCode, GetType(String))
        dt.Columns.Add("user_name", GetType(String))

        Dim drow = dt.NewRow()
        drow(ColumnBillNo) = row.BillNo
        drow("net_amt") = row.NetAmount
        drow(ColumnSalesDate) = row.SalesDate
        drow("stampdatetime") = row.SalesDate
        drow(ColumnShiftId) = row.ShiftId
        drow(ColumnBranchCode) = row.BranchCode
        drow("user_name") = String.Empty
        dt.Rows.Add(drow)

        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' The Using block disposes the preview form once ShowDialog returns.
    ''' </summary>
    Private Sub OpenSelectedBillPreview()
        Dim row = GetSelectedSummaryRow()
        If row Is Nothing Then
            Throw New Exception("Selected bill was not found.")
        End If

        Using frm As New frm_bill_details With {
            .Text = "Bill Preview - " & row.BillNo.ToString(),
            .Branch_Code = row.BranchCode,
            .dst_bill = BuildSelectedBillDataSet(row)
        }
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' This handler is not wired to a toolbar button; dgvSummary_CellContentClick calls it for the
    ''' Action column. Everything is reloaded only when Resettle returns True. LoadSummary then
    ''' rebuilds the columns and rebinds both grids from a new model.
    ''' </summary>
    Private Sub btnResettleSelected_Click(sender As Object, e As EventArgs)
        Try
            Dim row = GetSelectedSummaryRow()
            If row Is Nothing Then
                Throw New Exception("Selected bill was not found.")
            End If

            If BillPaymentResettlementService.Resettle(Me, row.BillNo, row.BranchCode, row.ShiftId) Then
                LoadSummary()
            End If
        Catch ex As Exception
            Code.MsgBox("btnResettleSelected_Click: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The default file name carries the current time in yyyyMMdd HHmmss form. The progress display
    ''' appears only after the user confirms the dialog, and it is hidden on both the success path
    ''' and the error path. The exported data is BuildExportTable's output: the visible grid columns
    ''' under their header text, plus a TOTAL row.
    ''' </summary>
    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs)
        Try
            If _summaryModel Is Nothing Then
                Return
            End If

            Using saveDialog As New SaveFileDialog()
                saveDialog.Filter = "Excel Workbook|*.xlsx"
                saveDialog.FileName = "Sales Summary " & Format(Now, "yyyyMMdd HHmmss") & ".xlsx"

                If saveDialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ShowExportProgress("Exporting Excel file...")
                Dim export As New My_DataTable_Extensions()
                export.Dataset_To_Excel(BuildExportTable(_summaryModel), saveDialog.FileName)
                HideExportProgress()
            End Using
        Catch ex As Exception
            HideExportProgress()
            Code.MsgBox("btnExportExcel_Click: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the same HTML as the print preview through WkHtmlToPdfPrinter with A4 landscape
    ''' settings. Success is judged by the returned path being non-blank and existing on disk, not
    ''' only by the call returning.
    ''' </summary>
    Private Sub btnExportPdf_Click(sender As Object, e As EventArgs)
        Try
            If _summaryModel Is Nothing Then
                Return
            End If

            Using saveDialog As New SaveFileDialog()
                saveDialog.Filter = "PDF File|*.pdf"
                saveDialog.FileName = "Sales Summary " & Format(Now, "yyyyMMdd HHmmss") & ".pdf"

                If saveDialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ShowExportProgress("Exporting PDF file...")

                Dim html = BuildSummaryHtml(_summaryModel)
                Dim exportedPath = WkHtmlToPdfPrinter.RenderPDF(html, saveDialog.FileName, BuildA4PdfSettings(), 180000)
                If String.IsNullOrWhiteSpace(exportedPath) OrElse Not File.Exists(exportedPath) Then
                    Throw New Exception("PDF file was not generated.")
                End If

                HideExportProgress()
                Code.MsgBox("PDF file saved.",
                            MsgBoxStyle.Information,
                            "Sales Summary",
                            MsgBoxStyle.Exclamation,
                            MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            HideExportProgress()
            Code.MsgBox("btnExportPdf_Click: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the report HTML into the preview form's WebBrowser and shows it modally. No progress
    ''' display is used here.
    ''' </summary>
    Private Sub btnPrintPreview_Click(sender As Object, e As EventArgs)
        Try
            If _summaryModel Is Nothing Then
                Return
            End If

            Using html As New frm_html_preview()
                html.Text = "Sales Summary Preview"
                html.WebBrowser1.DocumentText = BuildSummaryHtml(_summaryModel)
                html.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox("btnPrintPreview_Click: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Export columns are keyed by HeaderText, so two visible columns with the same header would
    ''' make Columns.Add throw. A column's type comes from _summaryTable when its DataPropertyName
    ''' exists there; otherwise it is String. Rows are read from _summaryTable.Rows in table order,
    ''' not in the grid's current sort order.
    ''' </summary>
    Private Function BuildExportTable(model As BillSummaryReportModel) As DataTable
        Dim table As New DataTable("SummaryExport")

        For Each gridColumn As DataGridViewColumn In dgvSummary.Columns
            If Not gridColumn.Visible OrElse gridColumn.Name = ColumnAction Then
                Continue For
            End If

            Dim columnType As Type = GetType(String)
            If _summaryTable.Columns.Contains(gridColumn.DataPropertyName) Then
                columnType = _summaryTable.Columns(gridColumn.DataPropertyName).DataType
            End If

            table.Columns.Add(gridColumn.HeaderText, columnType)
        Next

        For Each sourceRow As DataRow In _summaryTable.Rows
            Dim row = table.NewRow()
            For Each gridColumn As DataGridViewColumn In dgvSummary.Columns
                If Not gridColumn.Visible OrElse gridColumn.Name = ColumnAction Then
                    Continue For
                End If

                row(gridColumn.HeaderText) = sourceRow(gridColumn.DataPropertyName)
            Next
            table.Rows.Add(row)
        Next

        ' The totals row mirrors the on-screen footer. Fixed totals are chosen by column name, a
        ' payment total defaults to 0 when missing, and every other column is set to DBNull.
        Dim footerRow = table.NewRow()

        For Each gridColumn As DataGridViewColumn In dgvSummary.Columns
            If Not gridColumn.Visible OrElse gridColumn.Name = ColumnAction Then
                Continue For
            End If

            Select Case gridColumn.Name
                Case ColumnBranchCode
                    footerRow(gridColumn.HeaderText) = "TOTAL"
                Case ColumnAmount
                    footerRow(gridColumn.HeaderText) = model.Totals.GrossAmount
                Case ColumnDisc
                    footerRow(gridColumn.HeaderText) = model.Totals.DiscountAmount
                Case ColumnVat
                    footerRow(gridColumn.HeaderText) = model.Totals.VatAmount
                Case ColumnNet
                    footerRow(gridColumn.HeaderText) = model.Totals.NetAmount
                Case Else
                    If model.PaymentColumns.Contains(gridColumn.Name) Then
                        footerRow(gridColumn.HeaderText) = If(model.Totals.PaymentTotals.ContainsKey(gridColumn.Name),
                                                              model.Totals.PaymentTotals(gridColumn.Name),
                                                              0D)
                    Else
                        footerRow(gridColumn.HeaderText) = DBNull.Value
                    End If
            End Select
        Next

        table.Rows.Add(footerRow)
        Return table
    End Function

    ''' <summary>
    ''' Builds one HTML page with inline CSS for both the print preview and the PDF. Its columns are
    ''' fixed, plus the payment columns, whatever the grid's column visibility. "0.000" gives three
    ''' decimals without group separators, so 1234.5 becomes 1234.500. The thead is shown as a
    ''' table-header-group so the header repeats on each printed page, while the tfoot is shown as a
    ''' plain row group so the totals print once, at the end.
    ''' </summary>
    Private Function BuildSummaryHtml(model As BillSummaryReportModel) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("<html><head><meta charset='utf-8'><style>")
        sb.AppendLine("@page{size:A4 landscape;margin:8mm;}")
        sb.AppendLine("html,body{margin:0;padding:0;font-family:Segoe UI,Tahoma;font-size:10px;color:#1f2d3d;}")
        sb.AppendLine("body{padding:0;}")
        sb.AppendLine("h2{margin:0 0 10px 0;color:#124b72;font-size:16px;}")
        sb.AppendLine("table{border-collapse:collapse;width:100%;table-layout:auto;page-break-inside:auto;}")
        sb.AppendLine("thead{display:table-header-group;}")
        sb.AppendLine("tfoot{display:table-row-group;}")
        sb.AppendLine("tr{page-break-inside:avoid;page-break-after:auto;}")
        sb.AppendLine("th,td{border:1px solid #d8e0ea;padding:4px 6px;text-align:right;white-space:nowrap;}")
        sb.AppendLine("th{text-align:center;background:#f2f5f9;}")
        sb.AppendLine("td.left{text-align:left;}")
        sb.AppendLine("td.center{text-align:center;}")
        sb.AppendLine("tr.total td{font-weight:bold;background:#edf2f7;}")
        sb.AppendLine("</style></head><body>")
        sb.AppendLine("<h2>" & model.Title & "</h2>")
        sb.AppendLine("<table>")
        sb.AppendLine("<thead><tr>")
        sb.AppendLine("<th>Bill No</th><th>Branch</th><th>Shift</th><th>Sales Date</th><th>Amount</th><th>Disc</th><th>VAT</th><th>Net</th><th>Order Mode</th>")
        For Each paymentColumn In model.PaymentColumns
            sb.AppendLine("<th>" & paymentColumn & "</th>")
        Next
        sb.AppendLine("</tr></thead>")
        sb.AppendLine("<tbody>")

        For Each row In model.Rows
            sb.AppendLine("<tr>")
            sb.AppendLine("<td class='left'>" & row.BillNo.ToString() & "</td>")
            sb.AppendLine("<td class='left'>" & row.BranchCode & "</td>")
            sb.AppendLine("<td>" & row.ShiftId.ToString() & "</td>")
            sb.AppendLine("<td class='center'>" & row.SalesDate.ToString("yyyy-MM-dd") & "</td>")
            sb.AppendLine("<td>" & row.GrossAmount.ToString("0.000") & "</td>")
            sb.AppendLine("<td>" & row.DiscountAmount.ToString("0.000") & "</td>")
            sb.AppendLine("<td>" & row.VatAmount.ToString("0.000") & "</td>")
            sb.AppendLine("<td>" & row.NetAmount.ToString("0.000") & "</td>")
            sb.AppendLine("<td class='left'>" & row.OrderMode & "</td>")

            For Each paymentColumn In model.PaymentColumns
                Dim paymentValue = If(row.PaymentValues.ContainsKey(paymentColumn),
                                      row.PaymentValues(paymentColumn),
                                      0D)
                ' A payment cell is left blank when its value is zero, but the totals row below
                ' always prints a number, including 0.000.
                sb.AppendLine("<td>" & If(paymentValue = 0D, "", paymentValue.ToString("0.000")) & "</td>")
            Next

            sb.AppendLine("</tr>")
        Next

        sb.AppendLine("</tbody>")
        sb.AppendLine("<tfoot><tr class='total'>")
        sb.AppendLine("<td></td><td class='left'>TOTAL</td><td></td><td></td>")
        sb.AppendLine("<td>" & model.Totals.GrossAmount.ToString("0.000") & "</td>")
        sb.AppendLine("<td>" & model.Totals.DiscountAmount.ToString("0.000") & "</td>")
        sb.AppendLine("<td>" & model.Totals.VatAmount.ToString("0.000") & "</td>")
        sb.AppendLine("<td>" & model.Totals.NetAmount.ToString("0.000") & "</td>")
        sb.AppendLine("<td></td>")
        For Each paymentColumn In model.PaymentColumns
            Dim paymentTotal = If(model.Totals.PaymentTotals.ContainsKey(paymentColumn),
                                  model.Totals.PaymentTotals(paymentColumn),
                                  0D)
            sb.AppendLine("<td>" & paymentTotal.ToString("0.000") & "</td>")
        Next
        sb.AppendLine("</tr></tfoot></table></body></html>")
        Return sb.ToString()
    End Function

    Private Function BuildA4PdfSettings() As WkhtmlSettings
        Return New WkhtmlSettings With {
            .PageSize = "A4",
            .Orientation = "Landscape",
            .PageWidth = "297mm",
            .PageHeight = "210mm",
            .MarginTop = "8mm",
            .MarginBottom = "8mm",
            .MarginLeft = "8mm",
            .MarginRight = "8mm"
        }
    End Function

    ''' <summary>
    ''' The export runs on the UI thread, so Refresh and DoEvents let the label and the marquee
    ''' paint before the blocking work starts.
    ''' </summary>
    Private Sub ShowExportProgress(statusText As String)
        lblExportStatus.Text = statusText
        lblExportStatus.Visible = True
        prgExport.Visible = True
        prgExport.Style = ProgressBarStyle.Marquee
        prgExport.MarqueeAnimationSpeed = 30
        pnlTop.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Setting the speed to 0 stops the marquee. The error handlers call this whether or not the
    ''' progress display was shown.
    ''' </summary>
    Private Sub HideExportProgress()
        prgExport.MarqueeAnimationSpeed = 0
        prgExport.Visible = False
        lblExportStatus.Visible = False
        lblExportStatus.Text = String.Empty
        pnlTop.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fires only on a cell's content (link text or button) and never for the header row. The
    ''' column is picked by name, so the dispatch still works whatever the column order.
    ''' </summary>
    Private Sub dgvSummary_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                Return
            End If

            Select Case dgvSummary.Columns(e.ColumnIndex).Name
                Case ColumnAction
                    btnResettleSelected_Click(sender, EventArgs.Empty)
                Case ColumnBillNo
                    OpenSelectedBillPreview()
            End Select
        Catch ex As Exception
            Code.MsgBox("dgvSummary_CellContentClick: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Only Enter on the bill number column opens the preview; other keys and other columns go to
    ''' the grid's own handling.
    ''' </summary>
    Private Sub dgvSummary_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode <> Keys.Enter Then
                Return
            End If

            If dgvSummary.CurrentCell Is Nothing Then
                Return
            End If

            If dgvSummary.Columns(dgvSummary.CurrentCell.ColumnIndex).Name <> ColumnBillNo Then
                Return
            End If

            e.Handled = True
            OpenSelectedBillPreview()
        Catch ex As Exception
            Code.MsgBox("dgvSummary_KeyDown: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "Sales Summary",
                        MsgBoxStyle.Exclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Hover shading depends on whether a row is selected, and keyboard selection can scroll the
    ''' grid, so both the colours and the scroll bar are refreshed.
    ''' </summary>
    Private Sub dgvSummary_SelectionChanged(sender As Object, e As EventArgs)
        ApplyRowStyles()
        SyncScrollBarToGrid()
    End Sub

    ''' <summary>
    ''' A horizontal scroll copies the offset to the footer so its totals stay under their columns.
    ''' A vertical scroll moves the scroll bar instead.
    ''' </summary>
    Private Sub dgvSummary_Scroll(sender As Object, e As ScrollEventArgs)
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            dgvFooter.HorizontalScrollingOffset = dgvSummary.HorizontalScrollingOffset
        ElseIf e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            SyncScrollBarToGrid()
        End If
    End Sub

    ''' <summary>
    ''' Keeps each footer column as wide as the main-grid column above it.
    ''' </summary>
    Private Sub dgvSummary_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
        SyncFooterColumns()
    End Sub

    ''' <summary>
    ''' Sorting reorders rows, so the alternating colours, which depend on row index, must be
    ''' recomputed.
    ''' </summary>
    Private Sub dgvSummary_Sorted(sender As Object, e As EventArgs)
        ApplyRowStyles()
        SyncFooterColumns()
        UpdateVerticalScrollBar()
    End Sub

    ''' <summary>
    ''' Header cells (row -1) are ignored. The hand cursor appears over the clickable columns only.
    ''' </summary>
    Private Sub dgvSummary_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then
            Return
        End If

        _hoverRowIndex = e.RowIndex
        If e.ColumnIndex >= 0 AndAlso (dgvSummary.Columns(e.ColumnIndex).Name = ColumnBillNo OrElse
                                       dgvSummary.Columns(e.ColumnIndex).Name = ColumnAction) Then
            dgvSummary.Cursor = Cursors.Hand
        Else
            dgvSummary.Cursor = Cursors.Default
        End If
        ApplyRowStyles()
    End Sub

    ''' <summary>
    ''' Clears the hover state, so no row keeps the hover shade once the mouse leaves a cell.
    ''' </summary>
    Private Sub dgvSummary_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs)
        _hoverRowIndex = -1
        dgvSummary.Cursor = Cursors.Default
        ApplyRowStyles()
    End Sub

    ''' <summary>
    ''' Matching by index is valid only once both grids hold the same cloned column set, so it
    ''' returns early while the counts differ. Visibility is copied along with width.
    ''' </summary>
    Private Sub SyncFooterColumns()
        If dgvFooter.Columns.Count <> dgvSummary.Columns.Count Then
            Return
        End If

        For i = 0 To dgvSummary.Columns.Count - 1
            dgvFooter.Columns(i).Width = dgvSummary.Columns(i).Width
            dgvFooter.Columns(i).Visible = dgvSummary.Columns(i).Visible
        Next

        dgvFooter.HorizontalScrollingOffset = dgvSummary.HorizontalScrollingOffset
        StyleFooter()
    End Sub

    ''' <summary>
    ''' Applies the bold totals colours to the footer row and blanks the cells that carry no total,
    ''' so only TOTAL and the amounts show. It does nothing before the footer has a row.
    ''' </summary>
    Private Sub StyleFooter()
        If dgvFooter.Rows.Count = 0 Then
            Return
        End If

        Dim row = dgvFooter.Rows(0)
        row.DefaultCellStyle.BackColor = Color.FromArgb(237, 242, 247)
        row.DefaultCellStyle.ForeColor = Color.FromArgb(31, 48, 67)
        row.DefaultCellStyle.SelectionBackColor = row.DefaultCellStyle.BackColor
        row.DefaultCellStyle.SelectionForeColor = row.DefaultCellStyle.ForeColor
        row.DefaultCellStyle.Font = _footerFont

        If dgvFooter.Columns.Contains(ColumnAction) Then
            row.Cells(ColumnAction).Value = Nothing
        End If

        If dgvFooter.Columns.Contains(ColumnBillNo) Then
            row.Cells(ColumnBillNo).Value = DBNull.Value
        End If

        If dgvFooter.Columns.Contains(ColumnShiftId) Then
            row.Cells(ColumnShiftId).Value = DBNull.Value
        End If

        If dgvFooter.Columns.Contains(ColumnSalesDate) Then
            row.Cells(ColumnSalesDate).Value = DBNull.Value
        End If

        If dgvFooter.Columns.Contains(ColumnOrderMode) Then
            row.Cells(ColumnOrderMode).Value = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Recomputes every row's colours each time it is called. A canceled row takes precedence over
    ''' a row without payments, which takes precedence over the alternating white and grey. The
    ''' hovered row, when not selected, gets a stronger shade of its own category. A missing or
    ''' DBNull flag counts as not canceled and having payments.
    ''' </summary>
    Private Sub ApplyRowStyles()
        For rowIndex = 0 To dgvSummary.Rows.Count - 1
            Dim gridRow = dgvSummary.Rows(rowIndex)

            Dim backColor = If(rowIndex Mod 2 = 0, Color.White, Color.FromArgb(248, 250, 252))
            Dim foreColor = Color.FromArgb(42, 56, 72)

            Dim rowView = TryCast(gridRow.DataBoundItem, DataRowView)
            Dim isCanceled = False
            Dim hasPayments = True
            If rowView IsNot Nothing Then
                If rowView.Row.Table.Columns.Contains(ColumnIsCanceled) AndAlso Not IsDBNull(rowView.Row(ColumnIsCanceled)) Then
                    isCanceled = Convert.ToBoolean(rowView.Row(ColumnIsCanceled))
                End If

                If rowView.Row.Table.Columns.Contains(ColumnHasPayments) AndAlso Not IsDBNull(rowView.Row(ColumnHasPayments)) Then
                    hasPayments = Convert.ToBoolean(rowView.Row(ColumnHasPayments))
                End If
            End If

            If isCanceled Then
                backColor = Color.FromArgb(255, 235, 235)
                foreColor = Color.FromArgb(128, 41, 41)
            ElseIf Not hasPayments Then
                backColor = Color.FromArgb(255, 244, 214)
                foreColor = Color.FromArgb(122, 78, 8)
            End If

            If rowIndex = _hoverRowIndex AndAlso Not gridRow.Selected Then
                If isCanceled Then
                    backColor = Color.FromArgb(255, 225, 225)
                ElseIf Not hasPayments Then
                    backColor = Color.FromArgb(255, 236, 190)
                Else
                    backColor = Color.FromArgb(242, 247, 252)
                End If
            End If

            gridRow.DefaultCellStyle.BackColor = backColor
            gridRow.DefaultCellStyle.ForeColor = foreColor
        Next
    End Sub

    ''' <summary>
    ''' Runs after each bind, once rows exist, to set the scroll range, align the footer and colour
    ''' the rows.
    ''' </summary>
    Private Sub dgvSummary_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)
        UpdateVerticalScrollBar()
        SyncFooterColumns()
        ApplyRowStyles()
    End Sub

    ''' <summary>
    ''' A size change alters how many rows fit, so the scroll range is recomputed.
    ''' </summary>
    Private Sub dgvSummary_ViewportChanged(sender As Object, e As EventArgs)
        UpdateVerticalScrollBar()
    End Sub

    ''' <summary>
    ''' Scrolls by whole rows through FirstDisplayedScrollingRowIndex. For example, Delta -240 gives
    ''' 2 steps downward. A Delta of 60 still gives 1 step, because of the Math.Max. The target is
    ''' clamped to between 0 and GetMaxFirstDisplayedRowIndex. An exception from setting the row
    ''' index is ignored.
    ''' </summary>
    Private Sub dgvSummary_MouseWheel(sender As Object, e As MouseEventArgs)
        If Not vSummaryScroll.Enabled OrElse dgvSummary.Rows.Count = 0 Then
            Return
        End If

        Dim wheelSteps = Math.Max(1, Math.Abs(e.Delta) \ 120)
        Dim direction = If(e.Delta < 0, 1, -1)
        Dim targetIndex = Math.Max(0, Math.Min(GetMaxFirstDisplayedRowIndex(), SafeGetFirstDisplayedRowIndex() + (direction * wheelSteps)))

        Try
            dgvSummary.FirstDisplayedScrollingRowIndex = targetIndex
            SyncScrollBarToGrid()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' NewValue is used directly as the first displayed row index, clamped to the last row.
    ''' </summary>
    Private Sub vSummaryScroll_Scroll(sender As Object, e As ScrollEventArgs)
        If dgvSummary.Rows.Count = 0 Then
            Return
        End If

        Dim targetIndex = Math.Max(0, Math.Min(e.NewValue, dgvSummary.Rows.Count - 1))
        Try
            dgvSummary.FirstDisplayedScrollingRowIndex = targetIndex
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the scroll bar in rows. For example, with 50 rows and 10 fully visible, pageSize is
    ''' 10, maxStart is 40 and Maximum is 49; with LargeChange 10, the reachable Value range is 0 to
    ''' 40. The bar is disabled when every row fits. An empty grid disables it and zeroes its range.
    ''' </summary>
    Private Sub UpdateVerticalScrollBar()
        If dgvSummary.Rows.Count = 0 Then
            vSummaryScroll.Enabled = False
            vSummaryScroll.Minimum = 0
            vSummaryScroll.Maximum = 0
            vSummaryScroll.Value = 0
            Return
        End If

        Dim pageSize = Math.Max(1, dgvSummary.DisplayedRowCount(False))
        Dim maxStart = Math.Max(0, dgvSummary.Rows.Count - pageSize)

        vSummaryScroll.Enabled = maxStart > 0
        vSummaryScroll.Minimum = 0
        vSummaryScroll.SmallChange = 1
        vSummaryScroll.LargeChange = pageSize
        vSummaryScroll.Maximum = maxStart + pageSize - 1

        SyncScrollBarToGrid()
    End Sub

    ''' <summary>
    ''' Computes the highest reachable Value as Maximum - (LargeChange - 1), which is 40 in the
    ''' 50-row example, and clamps the grid's first displayed row into that range. Value is assigned
    ''' only when it differs.
    ''' </summary>
    Private Sub SyncScrollBarToGrid()
        If dgvSummary.Rows.Count = 0 Then
            vSummaryScroll.Value = 0
            Return
        End If

        Dim firstVisibleRow = SafeGetFirstDisplayedRowIndex()
        Dim maxFirstRow = Math.Max(vSummaryScroll.Minimum, vSummaryScroll.Maximum - Math.Max(0, vSummaryScroll.LargeChange - 1))
        Dim targetValue = Math.Max(vSummaryScroll.Minimum, Math.Min(maxFirstRow, firstVisibleRow))

        If vSummaryScroll.Value <> targetValue Then
            vSummaryScroll.Value = targetValue
        End If
    End Sub

    ''' <summary>
    ''' Cell data errors from either grid are dropped without a dialog and without an exception.
    ''' </summary>
    Private Sub Grid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        e.ThrowException = False
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Returns 0 when the property throws or reports -1 because no row is displayed, so callers
    ''' always get a usable index.
    ''' </summary>
    Private Function SafeGetFirstDisplayedRowIndex() As Integer
        Try
            Return Math.Max(0, dgvSummary.FirstDisplayedScrollingRowIndex)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Uses the same formula as maxStart in UpdateVerticalScrollBar; the two must stay in step, or
    ''' wheel scrolling and the scroll bar would stop at different rows.
    ''' </summary>
    Private Function GetMaxFirstDisplayedRowIndex() As Integer
        Dim pageSize = Math.Max(1, dgvSummary.DisplayedRowCount(False))
        Return Math.Max(0, dgvSummary.Rows.Count - pageSize)
    End Function
End Class
