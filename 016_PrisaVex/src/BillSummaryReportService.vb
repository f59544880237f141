' Builds a bill-wise sales summary for an optional date range and branch by running two queries on
' one connection. Build parses the date texts and opens the connection. LoadPaymentColumns then
' collects the distinct payment names in sorted order, and LoadRows merges the joined bill and
' payment rows into one row per branch and bill number. Both queries get identical parameters from
' FillSummaryParameters, so a missing date or blank branch turns that filter off. Bill amounts,
' per-bill payment values and payment totals all build up on the one result model as rows are
' read.
Imports System.Data
Imports System.Data.SqlClient

Public NotInheritable Class BillSummaryReportService
    Private Sub New()
    End Sub

    Public Shared Function Build(fromDateText As String, toDateText As String, branchCode As String) As BillSummaryReportModel
        Dim result As New BillSummaryReportModel() With {
            .Title = "Sales Summary (Bill Wise)",
            .BranchCode = If(branchCode, String.Empty)
        }
        ' A blank or unparseable date text becomes Nothing, which leaves that end of the range
        ' open instead of raising an error.
        Dim fromDateValue = ParseDate(fromDateText)
        Dim toDateValue = ParseDate(toDateText)
        result.FromDate = fromDateValue
        result.ToDate = toDateValue

        Using con = Code.GetConnection(60)
            ' A connection that is missing or not open is fatal, so neither query runs.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Database connection is not available.")
            End If
            ' Payment columns are loaded first so they keep the sorted query order; LoadRows only
            ' appends names not yet in the list.
            LoadPaymentColumns(con, result, fromDateValue, toDateValue, branchCode)
            LoadRows(con, result, fromDateValue, toDateValue, branchCode)
        End Using
        Return result
    End Function

    Private Shared Sub LoadPaymentColumns(con As SqlConnection,
                                          result As BillSummaryReportModel,
                                          fromDateValue As Date?,
                                          toDateValue As Date?,
                                          branchCode As String)
        ' ISNULL prefers the Curr_Master name over the payment_method name for the same PAYMODE
        ' code, and rows where both are null are dropped.
        Dim sql =
            "SELECT DISTINCT ISNULL(cm.Name, pm.Name) AS PayName
FROM Bill_Mast b
LEFT JOIN pos_bill_payment p
    ON p.BILL_NO = b.bill_no AND p.branch_code = b.branch_code
LEFT JOIN Curr_Master cm
    ON p.PAYMODE = cm.Code
LEFT JOIN payment_method pm
    ON p.PAYMODE = pm.Code
WHERE (@fromDate IS NULL OR CONVERT(date, b.sales_date) >= @fromDate)
  AND (@toDate IS NULL OR CONVERT(date, b.sales_date) <= @toDate)
  AND (@branch_code IS NULL OR b.branch_code = @branch_code)
  AND ISNULL(cm.Name, pm.Name) IS NOT NULL
ORDER BY ISNULL(cm.Name, pm.Name);"

        Using cmd As New SqlCommand(sql, con)
            FillSummaryParameters(cmd, fromDateValue, toDateValue, branchCode)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim paymentName = Convert.ToString(reader("PayName")).Trim()
                    If Not String.IsNullOrWhiteSpace(paymentName) Then
                        result.PaymentColumns.Add(paymentName)
                    End If
                End While
            End Using
        End Using
    End Sub

    Private Shared Sub LoadRows(con As SqlConnection,
                                result As BillSummaryReportModel,
                                fromDateValue As Date?,
                                toDateValue As Date?,
                                branchCode As String)
        ' The key is branch code plus bill number, such as "B01|1024", compared ignoring case. The
        ' payment join returns one reader row per payment, so the same bill can appear several
        ' times.
        Dim rowsByKey As New Dictionary(Of String, BillSummaryRow)(StringComparer.OrdinalIgnoreCase)
        Dim sql =
            "SELECT
    b.bill_no,
    b.branch_code,
    b.shift_id,
    b.sales_date,
    b.Amt,
    b.Disc_amt,
    b.vat_amt,
    b.Net_Amt,
    ISNULL(b.Cancled, 'N') AS Cancled,
    COALESCE(om.orderModeEnName, om.orderModeArname, '') AS order_mode,
    ISNULL(cm.Name, pm.Name) AS PayName,
    ISNULL(p.PAYMENTGIVEN, 0) AS paidAmt
FROM Bill_Mast b
LEFT JOIN OrderModesMaster om
    ON ISNULL(b.orderMode, 1) = om.orderModeID
LEFT JOIN pos_bill_payment p
    ON p.BILL_NO = b.bill_no AND p.branch_code = b.branch_code
LEFT JOIN Curr_Master cm
    ON p.PAYMODE = cm.Code
LEFT JOIN payment_method pm
    ON p.PAYMODE = pm.Code
WHERE (@fromDate IS NULL OR CONVERT(date, b.sales_date) >= @fromDate)
  AND (@toDate IS NULL OR CONVERT(date, b.sales_date) <= @toDate)
  AND (@branch_code IS NULL OR b.branch_code = @branch_code)
ORDER BY b.sales_date, b.bill_no;"

        Using cmd As New SqlCommand(sql, con)
            FillSummaryParameters(cmd, fromDateValue, toDateValue, branchCode)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim billNo As Integer = 0
                    ' A missing or non-numeric bill number parses to 0, and that reader row is
                    ' skipped along with its payment.
                    Integer.TryParse(Convert.ToString(reader("bill_no")), billNo)
                    If billNo <= 0 Then Continue While

                    Dim branch = Convert.ToString(reader("branch_code"))
                    Dim rowKey = branch & "|" & billNo.ToString()
                    Dim row As BillSummaryRow = Nothing

                    ' Only the first reader row for a key creates the row and adds its bill
                    ' amounts to the totals. Later rows for that key add payments only, so a bill
                    ' paid in three parts is not counted three times.
                    If Not rowsByKey.TryGetValue(rowKey, row) Then
                        row = New BillSummaryRow() With {
                            .BillNo = billNo,
                            .BranchCode = Convert.ToString(reader("branch_code")),
                            .SalesDate = If(IsDBNull(reader("sales_date")), Date.Today, Convert.ToDateTime(reader("sales_date"))),
                            .GrossAmount = If(IsDBNull(reader("Amt")), Decimal.Zero, Convert.ToDecimal(reader("Amt"))),
                            .DiscountAmount = If(IsDBNull(reader("Disc_amt")), Decimal.Zero, Convert.ToDecimal(reader("Disc_amt"))),
                            .VatAmount = If(IsDBNull(reader("vat_amt")), Decimal.Zero, Convert.ToDecimal(reader("vat_amt"))),
                            .NetAmount = If(IsDBNull(reader("Net_Amt")), Decimal.Zero, Convert.ToDecimal(reader("Net_Amt"))),
                            .OrderMode = Convert.ToString(reader("order_mode")),
                            .IsCanceled = String.Equals(Convert.ToString(reader("Cancled")), "Y", StringComparison.OrdinalIgnoreCase)
                        }
                        Dim shiftId As Integer = 0
                        ' A null or non-numeric shift id leaves ShiftId at 0.
                        Integer.TryParse(Convert.ToString(reader("shift_id")), shiftId)
                        row.ShiftId = shiftId
                        rowsByKey.Add(rowKey, row)
                        result.Rows.Add(row)

                        result.Totals.GrossAmount += row.GrossAmount
                        result.Totals.DiscountAmount += row.DiscountAmount
                        result.Totals.VatAmount += row.VatAmount
                        result.Totals.NetAmount += row.NetAmount
                    End If

                    ' A bill with no payment gets a null PayName and a zero amount from the LEFT
                    ' JOIN. It stays in Rows but adds no payment value.
                    Dim paymentName = Convert.ToString(reader("PayName")).Trim()
                    Dim paidAmt = If(IsDBNull(reader("paidAmt")), Decimal.Zero, Convert.ToDecimal(reader("paidAmt")))
                    If String.IsNullOrWhiteSpace(paymentName) OrElse paidAmt = 0D Then Continue While

                    ' Several payments of one kind on a bill are summed; for example, 30 and 20 in
                    ' the same name give 50.
                    If row.PaymentValues.ContainsKey(paymentName) Then
                        row.PaymentValues(paymentName) += paidAmt
                    Else
                        row.PaymentValues(paymentName) = paidAmt
                    End If

                    If result.Totals.PaymentTotals.ContainsKey(paymentName) Then
                        result.Totals.PaymentTotals(paymentName) += paidAmt
                    Else
                        result.Totals.PaymentTotals(paymentName) = paidAmt
                    End If

                    ' A name not already in the list is appended after the names loaded in sorted
                    ' order.
                    If Not result.PaymentColumns.Contains(paymentName) Then
                        result.PaymentColumns.Add(paymentName)
                    End If
                End While
            End Using
        End Using
    End Sub

    Private Shared Sub FillSummaryParameters(cmd As SqlCommand,
                                             fromDateValue As Date?,
                                             toDateValue As Date?,
                                             branchCode As String)
        cmd.CommandType = CommandType.Text
        ' A timeout of 0 lets the query run with no time limit.
        cmd.CommandTimeout = 0
        ' Only the date part is sent. A missing value sends DBNull, which makes the "@fromDate IS
        ' NULL" test true and drops that bound.
        cmd.Parameters.Add("@fromDate", SqlDbType.Date).Value =
            If(fromDateValue.HasValue, CType(fromDateValue.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@toDate", SqlDbType.Date).Value =
            If(toDateValue.HasValue, CType(toDateValue.Value.Date, Object), DBNull.Value)
        ' A blank branch code sends DBNull, so all branches are returned; any other value is
        ' trimmed first.
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value =
            If(String.IsNullOrWhiteSpace(branchCode), CType(DBNull.Value, Object), CType(branchCode.Trim(), Object))
    End Sub

    ''' <summary>
    ''' Parses with the current culture and drops the time of day. Blank or invalid text gives
    ''' Nothing.
    ''' </summary>
    Private Shared Function ParseDate(value As String) As Date?
        If String.IsNullOrWhiteSpace(value) Then Return Nothing
        Dim parsed As Date
        If Not Date.TryParse(value, parsed) Then Return Nothing
        Return parsed.Date
    End Function
End Class
