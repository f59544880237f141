' Shows one day's POS cash flow in two grids: a detail grid of sales invoices, sales returns,
' receipt vouchers and pay-in and pay-out entries, and a summary grid of net amounts per payment
' mode. load_report sends both SQL statements as one command, binds the first result set to the
' detail grid, and binds the second result set, with a total row added, to the summary grid.
' Clicking a summary row reloads the detail with that row's PAYMODE as the filter. The summary is
' never filtered, and the filter value "0" means no filter. Sales bill numbers become link cells
' that open an item sales analysis, and double-clicking a row opens the report that matches its
' doc_type.
Imports System.Data.SqlClient
Imports System.Reflection

Public Class frm_pos_cash_flow
    Inherits MyFrmStyle

    ''' <summary>
    ''' Serves as both the detail DataTable's name and the key of its date column, so grid cells and
    ''' row cells look up the date through this constant.
    ''' </summary>
    Private Const DetailTableName As String = "sales_date"
    Private Const SummaryTableName As String = "sales_summary"
    ''' <summary>
    ''' Column that the detail query returns. It stays in the grid but is hidden once the link
    ''' column takes its place, and click handlers still read the bill number from it.
    ''' </summary>
    Private Const BillNoColumnName As String = "bill_no"
    ''' <summary>
    ''' Extra column added on the client side. It holds the bill number only for sales documents, so
    ''' every other row shows an empty link.
    ''' </summary>
    Private Const BillNoLinkColumnName As String = "bill_no_link"

    ''' <summary>
    ''' Stays False until Load has finished styling, which keeps DateTimePicker1.ValueChanged from
    ''' running a query while the form is still being built.
    ''' </summary>
    Private _formReady As Boolean = False
    ''' <summary>
    ''' Guards load_report against re-entry, for example a summary click or a date change that
    ''' arrives while a load is still running.
    ''' </summary>
    Private _isLoadingReport As Boolean = False
    ''' <summary>
    ''' Last filter applied successfully. "0" turns off the payment-mode predicate in the detail
    ''' SQL, and a date change reloads with this value so the chosen mode is kept.
    ''' </summary>
    Private _currentFilter As String = "0"

    ''' <summary>
    ''' Translates only when default_language_master_id is 2. In every other case the input is
    ''' returned as it is, and keys with no match fall through to Case Else unchanged. The keys mix
    ''' UI captions with result column names such as "for" and "amt", so ApplyGridHeaders can pass
    ''' column names here directly.
    ''' </summary>
    Function Tran(ByVal vl As String) As String
        If default_language_master_id = 2 Then
        Else
            Return vl
        End If

        Select Case vl
            Case "Sales Invoice" : Return "فاتورة"
            Case "Sales Return" : Return "مرتجع مبيعات"
            Case "Receipt Voucher" : Return "سند قبض"
            Case "Pay Out" : Return "سند دفع"
            Case "Pay In" : Return "سند تحصيل"
            Case "sales_date" : Return "التاريخ"
            Case "bill_no" : Return "رقم السند"
            Case "descr" : Return "نوع السند"
            Case "for" : Return "الى"
            Case "amt" : Return "المبلغ"
            Case "doc_type" : Return "سند"
            Case "UserName" : Return "المستخدم"
            Case "name" : Return "الاسم"
            Case "Detail Transactions" : Return "تفاصيل الحركات"
            Case "Payment Summary" : Return "ملخص طرق الدفع"
            Case "Cash Movement Summary" : Return "ملخص الحركة النقدية"
            Case Else : Return vl
        End Select

    End Function

    Private Function GetDetailSql() As String
        ' Four sources are joined with UNION ALL: grouped POS bill payments, grouped
        ' receipt-voucher payments, pay-out rows with negated amounts, and pay-in rows. So the sum
        ' of amt is the net cash movement. Every part limits sales_date to [@sales_date,
        ' @sales_date + 1 day), and an empty @branch_code means all branches. @filter is matched
        ' against paymode or pay_code, so filtering an invoice keeps only that mode's payments in
        ' its sum. sort_time is used only for ordering and is not returned.
        Return "
SELECT
    d.sales_date,
    d.bill_no,
    d.descr,
    d.[for],
    d.UserName,
    d.amt,
    d.doc_type
FROM (
    -- POS Sales Invoices
    SELECT
        pbp.sales_date,
        CONVERT(varchar(50), pbp.bill_no) AS bill_no,
        CASE
            WHEN bm.billtype = 'IN' THEN N'Sales Invoice'
            WHEN bm.billtype IN ('CN', 'SR') THEN N'Sales Return'
            ELSE N''
        END AS descr,
        cm.name AS [for],
        um.User_Name AS UserName,
        CAST(SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS decimal(18,3)) AS amt,
        ISNULL(bm.billtype, N'') AS doc_type,
        MIN(pbp.stampdatetime) AS sort_time
    FROM pos_bill_payment AS pbp
    INNER JOIN bill_mast AS bm
        ON bm.bill_no = pbp.bill_no
       AND ISNULL(bm.branch_code, N'') = ISNULL(pbp.branch_code, N'')
    LEFT JOIN cust_master AS cm ON cm.code = bm.Cust_Id
    LEFT JOIN UserMast AS um ON um.User_Id = bm.user_id
    WHERE ISNULL(pbp.PAYTYPE, N'') NOT IN (N'Cash In', N'Cash Out', N'PGRN', N'Collect Credit Customer', N'cust_points')
      AND ISNULL(bm.Cancled, N'N') <> N'Y'
      AND pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)
      AND (@filter = N'0' OR pbp.paymode = @filter)
    GROUP BY pbp.sales_date, pbp.bill_no, cm.name, um.User_Name, bm.billtype

    UNION ALL

    -- Receipt Voucher
    SELECT
        pbp.sales_date,
        CONVERT(varchar(50), pbp.receipt_no) AS bill_no,
        N'Receipt Voucher' AS descr,
        COALESCE(NULLIF(ct.name, N''), cm.name) AS [for],
        um.User_Name AS UserName,
        CAST(SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS decimal(18,3)) AS amt,
        N'Receipt' AS doc_type,
        MIN(pbp.stampdatetime) AS sort_time
    FROM CustTranPaymentDetails AS pbp
    LEFT JOIN CUST_TRAN AS ct
        ON ct.recipt_no = pbp.receipt_no
       AND ISNULL(ct.branch_code, N'') = ISNULL(pbp.branch_code, N'')
    LEFT JOIN bill_mast AS bm
        ON bm.bill_no = pbp.bill_no
       AND ISNULL(bm.branch_code, N'') = ISNULL(pbp.branch_code, N'')
    LEFT JOIN cust_master AS cm ON cm.code = COALESCE(NULLIF(ct.code, N''), bm.Cust_Id)
    LEFT JOIN UserMast AS um ON um.User_Id = bm.user_id
    WHERE pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)
      AND (@filter = N'0' OR pbp.paymode = @filter)
    GROUP BY pbp.sales_date, pbp.receipt_no, COALESCE(NULLIF(ct.name, N''), cm.name), um.User_Name

    UNION ALL

    -- Cash Out
    SELECT
        ppt.sales_date,
        CONVERT(varchar(50), ppt.bill_no) AS bill_no,
        N'Pay Out' AS descr,
        ppm.pay_en_name AS [for],
        um.User_Name AS UserName,
        CAST(ISNULL(ppt.amt, 0) * -1 AS decimal(18,3)) AS amt,
        N'Out' AS doc_type,
        ppt.stampdatetime AS sort_time
    FROM pos_pay_trans AS ppt
    LEFT JOIN pos_pay_master AS ppm ON ppm.pay_id = ppt.pay_id
    LEFT JOIN UserMast AS um ON um.User_Id = ppt.user_id
    WHERE ppt.pay_type = N'Cash Out'
      AND ppt.sales_date >= @sales_date
      AND ppt.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(ppt.branch_code, N'') = @branch_code)
      AND (@filter = N'0' OR ppt.pay_code = @filter)

    UNION ALL

    -- Cash In
    SELECT
        ppt.sales_date,
        CONVERT(varchar(50), ppt.bill_no) AS bill_no,
        N'Pay In' AS descr,
        ppm.pay_en_name AS [for],
        um.User_Name AS UserName,
        CAST(ISNULL(ppt.amt, 0) AS decimal(18,3)) AS amt,
        N'In' AS doc_type,
        ppt.stampdatetime AS sort_time
    FROM pos_pay_trans AS ppt
    LEFT JOIN pos_pay_master AS ppm ON ppm.pay_id = ppt.pay_id
    LEFT JOIN UserMast AS um ON um.User_Id = ppt.user_id
    WHERE ppt.pay_type = N'Cash In'
      AND ppt.sales_date >= @sales_date
      AND ppt.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(ppt.branch_code, N'') = @branch_code)
      AND (@filter = N'0' OR ppt.pay_code = @filter)
) AS d
ORDER BY d.sales_date, d.sort_time, d.bill_no;
"
    End Function

    Private Function GetSummarySql() As String
        ' Starts with a semicolon because this text is appended to the detail batch, and a WITH
        ' clause must follow a terminated statement. It reads the same tables as the detail query
        ' without @filter, so the per-mode totals stay whole-day. PAYMODETYPE 'C' takes its name
        ' from Curr_Master and 'O' from payment_method, and rows of any other type are left out.
        ' Pay-in and pay-out rows are split on pay_mode 'Cash' in the same way, and a missing name
        ' falls back to the code itself.
        Return "
;WITH u AS (
    -- POS bill payments (currency-based)
    SELECT
        pbp.PAYMODE,
        cm.Name AS name,
        CAST(ISNULL(pbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amt
    FROM pos_bill_payment pbp
    INNER JOIN bill_mast AS bm
        ON bm.bill_no = pbp.bill_no
       AND ISNULL(bm.branch_code, N'') = ISNULL(pbp.branch_code, N'')
    LEFT JOIN Curr_Master cm ON cm.Code = pbp.PAYMODE
    WHERE pbp.PAYMODETYPE = N'C'
      AND ISNULL(pbp.PAYTYPE, N'') NOT IN (N'Cash In', N'Cash Out', N'PGRN', N'Collect Credit Customer', N'cust_points')
      AND ISNULL(bm.Cancled, N'N') <> N'Y'
      AND pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)

    UNION ALL

    -- POS bill payments (other methods)
    SELECT
        pbp.PAYMODE,
        pm.Name AS name,
        CAST(ISNULL(pbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amt
    FROM pos_bill_payment pbp
    INNER JOIN bill_mast AS bm
        ON bm.bill_no = pbp.bill_no
       AND ISNULL(bm.branch_code, N'') = ISNULL(pbp.branch_code, N'')
    LEFT JOIN payment_method pm ON pm.Code = pbp.PAYMODE
    WHERE pbp.PAYMODETYPE = N'O'
      AND ISNULL(pbp.PAYTYPE, N'') NOT IN (N'Cash In', N'Cash Out', N'PGRN', N'Collect Credit Customer', N'cust_points')
      AND ISNULL(bm.Cancled, N'N') <> N'Y'
      AND pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)

    UNION ALL

    -- Customer transactions (currency-based)
    SELECT
        pbp.PAYMODE,
        cm.Name AS name,
        CAST(ISNULL(pbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amt
    FROM CustTranPaymentDetails pbp
    LEFT JOIN Curr_Master cm ON cm.Code = pbp.PAYMODE
    WHERE pbp.PAYMODETYPE = N'C'
      AND pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)

    UNION ALL

    -- Customer transactions (other methods)
    SELECT
        pbp.PAYMODE,
        pm.Name AS name,
        CAST(ISNULL(pbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amt
    FROM CustTranPaymentDetails pbp
    LEFT JOIN payment_method pm ON pm.Code = pbp.PAYMODE
    WHERE pbp.PAYMODETYPE = N'O'
      AND pbp.sales_date >= @sales_date
      AND pbp.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(pbp.branch_code, N'') = @branch_code)

    UNION ALL

    -- POS cash in/out transactions (currency-based)
    SELECT
        ppt.pay_code AS PAYMODE,
        COALESCE(cm.Name, ppm.pay_en_name, ppt.pay_code) AS name,
        CAST(CASE WHEN ppt.pay_type = N'Cash Out' THEN ISNULL(ppt.amt, 0) * -1 ELSE ISNULL(ppt.amt, 0) END AS decimal(18,3)) AS amt
    FROM pos_pay_trans ppt
    LEFT JOIN Curr_Master cm ON cm.Code = ppt.pay_code
    LEFT JOIN pos_pay_master ppm ON ppm.pay_id = ppt.pay_id
    WHERE ppt.pay_type IN (N'Cash In', N'Cash Out')
      AND ppt.pay_mode = N'Cash'
      AND ppt.sales_date >= @sales_date
      AND ppt.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(ppt.branch_code, N'') = @branch_code)

    UNION ALL

    -- POS cash in/out transactions (other methods)
    SELECT
        ppt.pay_code AS PAYMODE,
        COALESCE(pm.Name, ppm.pay_en_name, ppt.pay_code) AS name,
        CAST(CASE WHEN ppt.pay_type = N'Cash Out' THEN ISNULL(ppt.amt, 0) * -1 ELSE ISNULL(ppt.amt, 0) END AS decimal(18,3)) AS amt
    FROM pos_pay_trans ppt
    LEFT JOIN payment_method pm ON pm.Code = ppt.pay_code
    LEFT JOIN pos_pay_master ppm ON ppm.pay_id = ppt.pay_id
    WHERE ppt.pay_type IN (N'Cash In', N'Cash Out')
      AND ISNULL(ppt.pay_mode, N'') <> N'Cash'
      AND ppt.sales_date >= @sales_date
      AND ppt.sales_date < DATEADD(day, 1, @sales_date)
      AND (@branch_code = N'' OR ISNULL(ppt.branch_code, N'') = @branch_code)
)
SELECT
    PAYMODE,
    COALESCE(name, PAYMODE) AS name,
    SUM(amt) AS amt
FROM u
GROUP BY PAYMODE, COALESCE(name, PAYMODE)
ORDER BY PAYMODE, name;
"
    End Function

    ''' <summary>
    ''' Turns blank or whitespace input into "0", the value the SQL reads as "no filter". For
    ''' example, "  " becomes "0", and " CASH " becomes "CASH".
    ''' </summary>
    Private Function NormalizeFilter(Optional filter As String = Nothing) As String
        Dim normalizedFilter As String = Convert.ToString(filter).Trim()
        If normalizedFilter = String.Empty Then
            Return "0"
        Else
            Return normalizedFilter
        End If
    End Function

    Private Function GetSelectedSalesDate() As Date
        ' Drops the time part, so @sales_date is midnight and the half-open window in the SQL
        ' covers exactly that calendar day, whatever time the picker holds.
        Return DateTimePicker1.Value.Date
    End Function

    Private Function GetCurrentBranchCode() As String
        ' Trimmed so that a blank branch becomes an empty string, which the SQL treats as "all
        ' branches".
        Return Convert.ToString(Branch_Code).Trim()
    End Function

    ''' <summary>
    ''' Uses the same language test as Tran, for captions that have no translation key.
    ''' </summary>
    Private Function GetLocalizedText(ByVal englishText As String, ByVal arabicText As String) As String
        If default_language_master_id = 2 Then
            Return arabicText
        End If

        Return englishText
    End Function

    ''' <summary>
    ''' Turns Nothing and DBNull into an empty string, so callers can compare with String.Empty
    ''' without checking for nulls first.
    ''' </summary>
    Private Shared Function GetStringValue(ByVal value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If

        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Turns Nothing and DBNull into 0. Among other cases, this covers a SUM over a column whose
    ''' values are all null.
    ''' </summary>
    Private Shared Function GetDecimalValue(ByVal value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return 0D
        End If

        Return Convert.ToDecimal(value)
    End Function

    ''' <summary>
    ''' If Currency_Format cannot be applied, falls back to the plain decimal text instead of
    ''' failing the whole load.
    ''' </summary>
    Private Function FormatAmount(ByVal value As Decimal) As String
        Try
            Return Format(value, Currency_Format)
        Catch
            Return value.ToString()
        End Try
    End Function

    ''' <summary>
    ''' Lists the same codes that the detail query passes through from bill_mast.billtype and that
    ''' OpenSelectedDocumentReport sends to the bill report.
    ''' </summary>
    Private Function IsSalesBillDocumentType(ByVal docType As String) As Boolean
        Select Case docType
            Case "IN", "SR", "CN"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns 0 for a missing table, a missing column or no rows, so it is never handed DBNull.
    ''' The summary total row calls this before it adds its own row, so the total is not counted
    ''' twice.
    ''' </summary>
    Private Function ComputeTableTotal(ByVal table As DataTable, ByVal columnName As String) As Decimal
        If table Is Nothing OrElse Not table.Columns.Contains(columnName) OrElse table.Rows.Count = 0 Then
            Return 0D
        End If

        Dim total As Object = table.Compute("SUM([" & columnName & "])", Nothing)
        Return GetDecimalValue(total)
    End Function

    Private Sub AddBillLinkColumnSource(ByVal detailTable As DataTable)
        If detailTable Is Nothing Then
            Return
        End If

        If Not detailTable.Columns.Contains(BillNoColumnName) Then
            Return
        End If

        If Not detailTable.Columns.Contains(BillNoLinkColumnName) Then
            detailTable.Columns.Add(BillNoLinkColumnName, GetType(String))
        End If

        For Each row As DataRow In detailTable.Rows
            Dim docType As String = GetStringValue(row("doc_type"))
            If IsSalesBillDocumentType(docType) Then
                row(BillNoLinkColumnName) = GetStringValue(row(BillNoColumnName))
            Else
                row(BillNoLinkColumnName) = String.Empty
            End If
        Next
    End Sub

    Private Sub EnsureBillNumberLinkColumn()
        If Not DataGridView1.Columns.Contains(BillNoColumnName) Then
            Return
        End If

        Dim sourceColumn As DataGridViewColumn = DataGridView1.Columns(BillNoColumnName)
        Dim originalDisplayIndex As Integer = sourceColumn.DisplayIndex

        ' After a rebind, AutoGenerateColumns creates bill_no_link as a plain text column, and
        ' this removes it so a link column can be inserted in its place.
        If DataGridView1.Columns.Contains(BillNoLinkColumnName) AndAlso TryCast(DataGridView1.Columns(BillNoLinkColumnName), DataGridViewLinkColumn) Is Nothing Then
            DataGridView1.Columns.Remove(BillNoLinkColumnName)
        End If

        If Not DataGridView1.Columns.Contains(BillNoLinkColumnName) Then
            Dim linkColumn As New DataGridViewLinkColumn()
            linkColumn.Name = BillNoLinkColumnName
            linkColumn.DataPropertyName = BillNoLinkColumnName
            linkColumn.ReadOnly = True
            linkColumn.UseColumnTextForLinkValue = False
            linkColumn.SortMode = DataGridViewColumnSortMode.Automatic
            ' Set once the column is in the grid: Mono's setter reads the grid.
            DataGridView1.Columns.Insert(originalDisplayIndex, linkColumn)
            linkColumn.TrackVisitedState = False
            linkColumn.LinkColor = Color.FromArgb(29, 78, 216)
            linkColumn.ActiveLinkColor = Color.FromArgb(29, 78, 216)
            linkColumn.VisitedLinkColor = Color.FromArgb(29, 78, 216)
        End If

        ' Runs whether the column is new or reused, so the header, sizing and alignment always
        ' follow the current bill_no column.
        Dim targetColumn As DataGridViewLinkColumn = CType(DataGridView1.Columns(BillNoLinkColumnName), DataGridViewLinkColumn)
        targetColumn.DataPropertyName = BillNoLinkColumnName
        targetColumn.DisplayIndex = originalDisplayIndex
        targetColumn.HeaderText = sourceColumn.HeaderText
        targetColumn.FillWeight = sourceColumn.FillWeight
        targetColumn.MinimumWidth = sourceColumn.MinimumWidth
        targetColumn.Width = sourceColumn.Width
        targetColumn.AutoSizeMode = sourceColumn.AutoSizeMode
        targetColumn.DefaultCellStyle.Alignment = sourceColumn.DefaultCellStyle.Alignment

        ' bill_no stays in the grid as the data source for click handlers and sorting, but only
        ' the link copy is shown.
        sourceColumn.Visible = False
    End Sub

    ''' <summary>
    ''' Maps the link column back to "bill_no" so it gets the bill-number caption. Otherwise it uses
    ''' the bound field name, or the column name when the column is unbound.
    ''' </summary>
    Private Function GetColumnTranslationKey(ByVal column As DataGridViewColumn) As String
        If column Is Nothing Then
            Return String.Empty
        End If

        If String.Equals(column.Name, BillNoLinkColumnName, StringComparison.OrdinalIgnoreCase) Then
            Return BillNoColumnName
        End If

        If column.DataPropertyName IsNot Nothing AndAlso column.DataPropertyName.Trim() <> String.Empty Then
            Return column.DataPropertyName
        End If

        Return column.Name
    End Function

    ''' <summary>
    ''' Hidden columns keep their header text, which includes the bill_no source column and PAYMODE.
    ''' </summary>
    Private Sub ApplyGridHeaders(ByVal grid As DataGridView)
        For Each column As DataGridViewColumn In grid.Columns
            If Not column.Visible Then
                Continue For
            End If

            column.HeaderText = Tran(GetColumnTranslationKey(column))
        Next
    End Sub

    ''' <summary>
    ''' Removes the link column before rebinding so that auto-generation rebuilds every column from
    ''' the new table. EnsureBillNumberLinkColumn then adds the link column again.
    ''' </summary>
    Private Sub BindDetailGrid(ByVal detailTable As DataTable)
        If DataGridView1.Columns.Contains(BillNoLinkColumnName) Then
            DataGridView1.Columns.Remove(BillNoLinkColumnName)
        End If

        ' Clearing DataSource first makes the grid drop the old generated columns, even when the
        ' new table has the same shape.
        DataGridView1.DataSource = Nothing
        DataGridView1.AutoGenerateColumns = True
        DataGridView1.DataSource = detailTable
        If DataGridView1.Columns.Contains("amt") Then
            DataGridView1.Columns("amt").DefaultCellStyle.Format = Currency_Format
            DataGridView1.Columns("amt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        If DataGridView1.Columns.Contains(DetailTableName) Then
            DataGridView1.Columns(DetailTableName).DefaultCellStyle.Format = GlobalDatedFromat
        End If
        ' Must run after binding because it needs the generated bill_no column. Headers are
        ' applied last so the link column gets its translated caption.
        EnsureBillNumberLinkColumn()
        ApplyGridHeaders(DataGridView1)
    End Sub

    ''' <summary>
    ''' Adds an "All" row whose PAYMODE is "0". Clicking it passes "0" as the filter, which clears
    ''' the detail filter. For example, mode rows of 10.000, 5.500 and -2.000 give an All row of
    ''' 13.500.
    ''' </summary>
    Private Sub AppendSummaryTotalRow(ByVal summaryTable As DataTable)
        If summaryTable Is Nothing Then
            Return
        End If

        If Not summaryTable.Columns.Contains("amt") OrElse Not summaryTable.Columns.Contains("PAYMODE") OrElse Not summaryTable.Columns.Contains("name") Then
            Return
        End If

        Dim row As DataRow = summaryTable.NewRow()
        row("amt") = ComputeTableTotal(summaryTable, "amt")
        row("PAYMODE") = "0"
        row("name") = GetLocalizedText("All", "الكل")
        summaryTable.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Hides PAYMODE so only the name and amount show. dg_summary_CellClick still reads PAYMODE
    ''' from the hidden cell.
    ''' </summary>
    Private Sub BindSummaryGrid(ByVal summaryTable As DataTable)
        dg_summary.DataSource = Nothing
        dg_summary.AutoGenerateColumns = True
        dg_summary.DataSource = summaryTable
        If dg_summary.Columns.Contains("amt") Then
            dg_summary.Columns("amt").DefaultCellStyle.Format = Currency_Format
            dg_summary.Columns("amt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        If dg_summary.Columns.Contains("PAYMODE") Then
            dg_summary.Columns("PAYMODE").Visible = False
        End If
        ApplyGridHeaders(dg_summary)
    End Sub

    ''' <summary>
    ''' Drives frmItemSalesAnalysis_Report without showing it. The report's load handler runs first,
    ''' then the bill number and the cleared masked boxes are set, so those are the values the print
    ''' handler uses. The form is disposed when the Using block ends.
    ''' </summary>
    Private Sub OpenBillSalesAnalysis(ByVal sender As Object, ByVal billNo As String)
        billNo = billNo.Trim()
        If billNo = String.Empty Then
            Return
        End If

        Try
            Using report As New frmItemSalesAnalysis_Report()
                report.frmItemSalesAnalysis_Report_Load(sender, EventArgs.Empty)
                report.txtbillNo.Text = billNo
                report.MaskedTextBox1.Text = String.Empty
                report.MaskedTextBox2.Text = String.Empty
                report.ptnPrint_Click(Me, EventArgs.Empty)
            End Using
        Catch ex As Exception
            MsgBox("OpenBillSalesAnalysis: " & ex.Message, MsgBoxStyle.Critical, "OpenBillSalesAnalysis", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses a report from the doc_type values that the detail query produces. A row whose
    ''' doc_type matches none of the cases does nothing.
    ''' </summary>
    Private Sub OpenSelectedDocumentReport(ByVal sender As Object)
        Try
            If DataGridView1.CurrentRow Is Nothing Then
                Return
            End If

            Dim row As DataGridViewRow = DataGridView1.CurrentRow
            Dim docType As String = GetStringValue(row.Cells("doc_type").Value)

            Select Case docType
                Case "IN", "SR", "CN"
                    Using report As New frmBil_Report()
                        report.txtBillNo.Text = GetStringValue(row.Cells(BillNoColumnName).Value)
                        report.cmb_branch.SelectedValue = Branch_Code
                        ' Reads the paper size from the first row of Posmaster, with "Roll" when
                        ' the value is null. Only "A4" selects index 1, and any other value
                        ' selects index 0.
                        Dim papper_size As String = Convert.ToString(mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("papper_size"), "Roll"))
                        ' Sets the sale date only when the cell parses as a date, so the report
                        ' keeps its own default otherwise.
                        If IsDate(row.Cells(DetailTableName).Value) Then
                            report.sale_date = Convert.ToDateTime(row.Cells(DetailTableName).Value)
                        End If
                        If papper_size = "A4" Then
                            report.ComboBox1.SelectedIndex = 1
                        Else
                            report.ComboBox1.SelectedIndex = 0
                        End If
                        report.btnPrint_Click(sender, EventArgs.Empty)
                    End Using
                Case "Receipt"
                    Using report As New pop_pos_receipt_voucher_report()
                        report.rd_details.Checked = True
                        report.txt_bill_no.Text = GetStringValue(row.Cells(BillNoColumnName).Value)
                        ' The from and to dates are both set to the row's date, so the receipt
                        ' report covers that single day.
                        Dim saleDate As Date = Convert.ToDateTime(row.Cells(DetailTableName).Value)
                        report.dtfrom.Value = saleDate
                        report.dtto.Value = saleDate
                        report.btnPrint_Click(sender, EventArgs.Empty)
                    End Using
                Case "In"
                    ' Pay In rows open the cash transactions form without a modal wait, with pay
                    ' type index 2 selected. Pay Out rows below use index 1.
                    Dim report As New frm_pos_cash_transactions_report()
                    report.cmb_pay_type.SelectedIndex = 2
                    report.Show()
                Case "Out"
                    Dim report As New frm_pos_cash_transactions_report()
                    report.cmb_pay_type.SelectedIndex = 1
                    report.Show()
            End Select
        Catch ex As Exception
            MsgBox("OpenDocumentReport: " & ex.Message, MsgBoxStyle.Critical, "OpenDocumentReport", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' DoubleBuffered is a non-public Control property, so it is set through reflection. Any
    ''' failure is ignored, and the grid then works without buffering.
    ''' </summary>
    Private Sub EnableDoubleBuffer(ByVal grid As DataGridView)
        Try
            Dim prop As PropertyInfo = grid.GetType().GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
            If prop IsNot Nothing Then
                prop.SetValue(grid, True, Nothing)
            End If
        Catch
        End Try
    End Sub

    Private Sub ApplyVisualStyle()
        Dim pageBackground As Color = Color.FromArgb(245, 247, 251)
        Dim panelBackground As Color = Color.White
        Dim borderColor As Color = Color.FromArgb(226, 232, 240)
        Dim titleBackground As Color = Color.FromArgb(238, 242, 247)
        Dim titleText As Color = Color.FromArgb(51, 65, 85)
        Dim subtleText As Color = Color.FromArgb(100, 116, 139)
        Dim accentColor As Color = Color.FromArgb(29, 78, 216)
        Dim secondaryBorder As Color = Color.FromArgb(148, 163, 184)

        Me.BackColor = pageBackground
        mainLayout.BackColor = pageBackground

        GroupBox1.BackColor = panelBackground
        filterLayout.BackColor = panelBackground
        contentSplit.BackColor = pageBackground
        contentSplit.Panel1.BackColor = panelBackground
        contentSplit.Panel2.BackColor = panelBackground
        detailGridLayout.BackColor = panelBackground
        summaryGridLayout.BackColor = panelBackground
        footerLayout.BackColor = panelBackground

        Me.Font = New Font("Tahoma", 8.25F, FontStyle.Regular)
        GroupBox1.ForeColor = titleText
        Label1.BackColor = titleBackground
        Label1.ForeColor = titleText
        Label1.BorderStyle = BorderStyle.FixedSingle
        Label2.ForeColor = titleText
        lbl_mode.ForeColor = accentColor
        lbl_mode.Font = New Font("Tahoma", 14.0F, FontStyle.Bold)

        lbl_detail_title.BackColor = borderColor
        lbl_detail_title.ForeColor = titleText
        lbl_detail_title.Font = New Font("Tahoma", 9.75F, FontStyle.Bold)

        lbl_summary_title.BackColor = borderColor
        lbl_summary_title.ForeColor = titleText
        lbl_summary_title.Font = New Font("Tahoma", 9.75F, FontStyle.Bold)

        btn_total.BackColor = Color.FromArgb(248, 250, 252)
        btn_total.ForeColor = titleText
        btn_total.UseVisualStyleBackColor = False
        btn_total.FlatStyle = FlatStyle.Flat
        btn_total.FlatAppearance.BorderColor = secondaryBorder
        btn_total.FlatAppearance.BorderSize = 1
        btn_total.Font = New Font("Tahoma", 8.25F, FontStyle.Bold)

        StyleGrid(DataGridView1)
        StyleGrid(dg_summary)
    End Sub

    ''' <summary>
    ''' Sets both grids to read-only single full-row selection with no new-row placeholder. As a
    ''' result, CurrentRow and the clicked row indexes always refer to data rows.
    ''' </summary>
    Private Sub StyleGrid(ByVal grid As DataGridView)
        Dim headerBackground As Color = Color.FromArgb(226, 232, 240)
        Dim headerForeground As Color = Color.FromArgb(51, 65, 85)
        Dim rowForeground As Color = Color.FromArgb(100, 116, 139)
        Dim alternateBackground As Color = Color.FromArgb(248, 250, 252)
        Dim selectionBackground As Color = Color.FromArgb(29, 78, 216)
        Dim border As Color = Color.FromArgb(226, 232, 240)

        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.FixedSingle
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.GridColor = border

        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        grid.ColumnHeadersDefaultCellStyle.BackColor = headerBackground
        grid.ColumnHeadersDefaultCellStyle.ForeColor = headerForeground
        grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = headerBackground
        grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = headerForeground
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.25F, FontStyle.Bold)
        grid.ColumnHeadersDefaultCellStyle.Padding = New Padding(6, 0, 6, 0)
        grid.ColumnHeadersHeight = 34
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = headerForeground
        grid.DefaultCellStyle.SelectionBackColor = selectionBackground
        grid.DefaultCellStyle.SelectionForeColor = Color.White
        grid.DefaultCellStyle.Padding = New Padding(6, 0, 6, 0)

        grid.AlternatingRowsDefaultCellStyle.BackColor = alternateBackground
        grid.AlternatingRowsDefaultCellStyle.ForeColor = headerForeground
        grid.AlternatingRowsDefaultCellStyle.SelectionBackColor = selectionBackground
        grid.AlternatingRowsDefaultCellStyle.SelectionForeColor = Color.White

        grid.RowTemplate.Height = 28
        grid.RowHeadersVisible = False
        grid.ReadOnly = True
        grid.MultiSelect = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.ForeColor = rowForeground
    End Sub

    ''' <summary>
    ''' Runs both queries in one round trip. ds.Tables(0) is the detail result and ds.Tables(1) is
    ''' the summary result because the SQL is joined in that order. A missing result set becomes an
    ''' empty table, so binding still runs.
    ''' </summary>
    Private Sub load_report(Optional filter As String = "0")
        If _isLoadingReport Then
            Return
        End If

        ' Normalizes the filter before the guard flags are set, so the value sent to the SQL and
        ' the value stored in _currentFilter are the same.
        filter = NormalizeFilter(filter)

        Try
            _isLoadingReport = True
            Cursor = Cursors.WaitCursor
            SuspendLayout()
            DataGridView1.SuspendLayout()
            dg_summary.SuspendLayout()

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    ' Returning here still runs the Finally block, so the cursor, layout and
                    ' _isLoadingReport are reset even when no connection is available.
                    Return
                End If

                Dim ds As New DataSet()

                Using cmd As New SqlCommand(GetDetailSql() & Environment.NewLine & GetSummarySql(), con)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets ADO.NET wait without limit for the batch to
                    ' finish.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@sales_date", SqlDbType.DateTime).Value = GetSelectedSalesDate()
                    cmd.Parameters.Add("@branch_code", SqlDbType.NVarChar, 50).Value = GetCurrentBranchCode()
                    ' The three parameters are shared by both statements. The summary statement
                    ' does not refer to @filter.
                    cmd.Parameters.Add("@filter", SqlDbType.NVarChar, 100).Value = filter

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                End Using

                Dim detailTable As DataTable
                If ds.Tables.Count > 0 Then
                    detailTable = ds.Tables(0)
                Else
                    detailTable = New DataTable()
                End If

                detailTable.TableName = DetailTableName
                AddBillLinkColumnSource(detailTable)
                BindDetailGrid(detailTable)
                ' The button shows the net of the filtered detail rows, with pay-outs already
                ' negative.
                btn_total.Text = FormatAmount(ComputeTableTotal(detailTable, "amt"))

                Dim summaryTable As DataTable
                If ds.Tables.Count > 1 Then
                    summaryTable = ds.Tables(1)
                Else
                    summaryTable = New DataTable()
                End If
                summaryTable.TableName = SummaryTableName
                AppendSummaryTotalRow(summaryTable)
                BindSummaryGrid(summaryTable)
            End Using

            ' Updated only after a successful load. A failed query keeps the previous filter, so
            ' the next date change retries with the filter that last worked.
            _currentFilter = filter

        Catch ex As Exception
            MsgBox("load_report: " & ex.Message, MsgBoxStyle.Critical, "load_report", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            dg_summary.ResumeLayout()
            DataGridView1.ResumeLayout()
            ResumeLayout()
            Cursor = Cursors.Default
            _isLoadingReport = False
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current payment-mode filter when the date changes.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        If Not _formReady Then
            Return
        End If

        load_report(_currentFilter)
    End Sub

    ''' <summary>
    ''' Responds only to the link column. The bill number comes from the hidden bill_no cell rather
    ''' than from the link text.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse DataGridView1.Columns(e.ColumnIndex).Name <> BillNoLinkColumnName Then
                Return
            End If

            Dim billNo As String = GetStringValue(DataGridView1.Rows(e.RowIndex).Cells(BillNoColumnName).Value)
            If billNo = String.Empty Then
                Return
            End If

            OpenBillSalesAnalysis(sender, billNo)
        Catch ex As Exception
            MsgBox("DataGridView1_CellContentClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellContentClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' A double click on the link column is ignored, so one action on a link does not open the
        ' sales analysis and the document report together.
        If DataGridView1.CurrentCell IsNot Nothing AndAlso DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name = BillNoLinkColumnName Then
            Return
        End If

        OpenSelectedDocumentReport(sender)
    End Sub

    ''' <summary>
    ''' The mode label updates on every click. The reload is skipped when the clicked row's filter
    ''' equals the current one, for example when the All row is clicked twice.
    ''' </summary>
    Private Sub dg_summary_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dg_summary.CellClick
        Try
            If e.RowIndex < 0 Then
                Return
            End If

            Dim row As DataGridViewRow = dg_summary.Rows(e.RowIndex)
            Dim filter As String = NormalizeFilter(GetStringValue(row.Cells("PAYMODE").Value))
            lbl_mode.Text = GetStringValue(row.Cells("name").Value)

            If filter = _currentFilter Then
                Return
            End If

            load_report(filter)
        Catch ex As Exception
            MsgBox("dg_summary_CellClick: " & ex.Message, MsgBoxStyle.Critical, "dg_summary_CellClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters here: captions and styling come first, then _formReady is set, then the
    ''' first load runs. Date-picker changes before this point do not query the database.
    ''' </summary>
    Private Sub frm_pos_cash_flow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnableDoubleBuffer(DataGridView1)
        EnableDoubleBuffer(dg_summary)

        GroupBox1.Text = GetLocalizedText("Filter", "تصفية")
        Label1.Text = GetLocalizedText("Date", "التاريخ")
        Label2.Text = GetLocalizedText("Total", "الإجمالي")
        Me.Text = GetLocalizedText("Cash Flow", "الحركة النقدية")
        lbl_mode.Text = GetLocalizedText("All", "الكل")
        lbl_detail_title.Text = Tran("Detail Transactions")
        lbl_summary_title.Text = Tran("Cash Movement Summary")

        ApplyVisualStyle()

        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.MultiSelect = False
        dg_summary.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg_summary.MultiSelect = False

        _formReady = True

        load_report(_currentFilter)
    End Sub

End Class
