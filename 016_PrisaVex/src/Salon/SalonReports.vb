' Builds a salon summary for a date range and shows it as one HTML page in a modal preview window.
' ShowPreview runs the steps in order. LoadSummary runs one four-statement batch and reads each
' result set in turn into a SummaryData. BuildSummaryHtml then turns that object into tables of
' counts, customers, staff and services. Nothing is cached, so each preview queries the database
' again.
Imports System.Data.SqlClient
Imports System.Text

Namespace Salon
    ''' <summary>
    ''' The salon's summary report for a date range: the appointment counts by status, the invoiced
    ''' customers, the staff and the services, read into a SummaryData and shown as HTML in the
    ''' preview window, as the staff summary is.
    ''' </summary>
    Public NotInheritable Class SalonReports

        ''' <summary>
        ''' The private constructor blocks instances, since every member is Shared.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Shared Sub ShowPreview(owner As IWin32Window, fromDate As Date, toDate As Date)
            ' An error from loading, building or showing the page ends here as a message box and
            ' does not reach the caller.
            Try
                Using f As New frm_html_preview
                    ' The page is built completely before the dialog opens, and nothing reloads
                    ' while the dialog is open.
                    f.WebBrowser1.DocumentText = BuildSummaryHtml(LoadSummary(fromDate, toDate), fromDate, toDate)
                    f.ShowDialog(owner)
                End Using
            Catch ex As Exception
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        End Sub

        ''' <summary>Reads the appointments whose doc_date falls in the range, both days included.</summary>
        Public Shared Function LoadSummary(fromDate As Date, toDate As Date) As SummaryData
            ' When no connection is available, the caller gets this empty SummaryData with zero
            ' counts and no exception.
            Dim data As New SummaryData()
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return data
                ' The reader below takes the four SELECTs by position with NextResult, so their
                ' order must stay: status counts, invoiced appointments, staff assignments, then
                ' all detail lines. Every filter casts doc_date to date, so times are ignored and
                ' both end days are included. A detail line with two rows in
                ' cl_appointment_details_serveres appears twice in the third set, and each copy
                ' carries the line's full amounts.
                Using cmd As New SqlCommand("
SET NOCOUNT ON;
SELECT UPPER(ISNULL(m.status, '')) AS status, COUNT(*) AS cnt
FROM cl_appointment_master m WHERE CAST(m.doc_date AS date) BETWEEN @d1 AND @d2
GROUP BY UPPER(ISNULL(m.status, ''));
SELECT m.doc_ref, m.doc_date, ISNULL(c.NAME, m.patient_code) AS cust_name, ISNULL(c.MOBILE, '') AS mobile,
       SUM(ISNULL(d.discountAmout, 0)) AS discount_amt, SUM(ISNULL(d.netAmount, 0)) AS net_amt, SUM(ISNULL(d.taxAmount, 0)) AS tax_amt
FROM cl_appointment_master m
LEFT JOIN cust_master c ON c.CODE = m.patient_code
LEFT JOIN cl_appointment_details d ON d.doc_ref = m.doc_ref AND d.branch_code = m.branch_code
WHERE CAST(m.doc_date AS date) BETWEEN @d1 AND @d2 AND UPPER(ISNULL(m.status, '')) = 'INVOICE'
GROUP BY m.doc_ref, m.doc_date, c.NAME, m.patient_code, c.MOBILE ORDER BY m.doc_date, m.doc_ref;
SELECT ds.doc_ref, m.doc_date, ISNULL(sr.Code, ds.salesManID) AS staff_id, ISNULL(sr.Name, ds.salesManID) AS staff_name,
       ISNULL(d.trn, 0) AS trn, ISNULL(d.netAmount, 0) AS net_amt, ISNULL(d.taxAmount, 0) AS tax_amt, ISNULL(d.discountAmout, 0) AS discount_amt
FROM cl_appointment_details_serveres ds
JOIN cl_appointment_details d ON d.trn = ds.fromTrn AND d.doc_ref = ds.doc_ref AND d.branch_code = ds.branch_code
JOIN cl_appointment_master m ON m.doc_ref = d.doc_ref AND m.branch_code = d.branch_code
LEFT JOIN Sales_Repr sr ON sr.Code = ds.salesManID
WHERE CAST(m.doc_date AS date) BETWEEN @d1 AND @d2 AND UPPER(ISNULL(m.status, '')) = 'INVOICE'
ORDER BY staff_name, ds.doc_ref;
SELECT d.doc_ref, m.doc_date, ISNULL(d.descr, '') AS service_name, ISNULL(g.NAME, '') AS category_name,
       ISNULL(d.qty, 0) AS qty, ISNULL(d.discountAmout, 0) AS discount_amt, ISNULL(d.netAmount, 0) AS net_amt, ISNULL(m.status, '') AS status
FROM cl_appointment_details d
JOIN cl_appointment_master m ON m.doc_ref = d.doc_ref AND m.branch_code = d.branch_code
LEFT JOIN SC_MAST i ON i.code = d.item_code
LEFT JOIN SC_GROUPS g ON g.CODE = i.GROUP_A
WHERE CAST(m.doc_date AS date) BETWEEN @d1 AND @d2
ORDER BY category_name, service_name;", con)
                    ' A CommandTimeout of 0 lets the batch run with no time limit.
                    cmd.CommandTimeout = 0
                    ' Only the date part is sent, which matches the CAST in the SQL, so a time in
                    ' either argument does not narrow the range.
                    cmd.Parameters.Add("@d1", SqlDbType.Date).Value = fromDate.Date
                    cmd.Parameters.Add("@d2", SqlDbType.Date).Value = toDate.Date
                    Using dr = cmd.ExecuteReader()
                        While dr.Read()
                            ' Statuses arrive upper-cased, with null as an empty string. Each
                            ' count is added to AllCnt and to exactly one bucket: INVOICE,
                            ' anything starting with CANCEL, or pending for every other value,
                            ' empty included. Example: INVOICE 5, CANCELLED 2, BOOKED 3 and empty
                            ' 1 give 11 all, 5 invoiced, 2 cancelled and 4 pending.
                            Dim count = Convert.ToInt32(dr("cnt"))
                            Dim status = Convert.ToString(dr("status"))
                            data.AllCnt += count
                            If status = "INVOICE" Then
                                data.InvoiceCount += count
                            ElseIf status.StartsWith("CANCEL") Then
                                data.CanceledCount += count
                            Else
                                data.PindingCount += count
                            End If
                        End While
                        dr.NextResult()
                        While dr.Read()
                            ' Each row is one invoiced appointment, with amounts summed over its
                            ' detail lines. An appointment with no details still appears, with
                            ' zero amounts.
                            data.Customers.Add(New CustomerRow With {.DocRef = Convert.ToString(dr("doc_ref")), .DocDate = Convert.ToDateTime(dr("doc_date")),
                                .CustomerName = Convert.ToString(dr("cust_name")), .CustomerMobile = Convert.ToString(dr("mobile")),
                                .DiscountAmount = Convert.ToDecimal(dr("discount_amt")), .NetAmount = Convert.ToDecimal(dr("net_amt")),
                                .TaxAmount = Convert.ToDecimal(dr("tax_amt")), .invoiceCount = 1})
                        End While
                        dr.NextResult()
                        While dr.Read()
                            ' When no Sales_Repr row matches, the id and name fall back to
                            ' salesManID, so an unknown server still forms its own group.
                            data.Staffs.Add(New StaffSummaryModel With {.DocRef = Convert.ToString(dr("doc_ref")), .DocDate = Convert.ToDateTime(dr("doc_date")),
                                .StaffID = Convert.ToString(dr("staff_id")), .StaffName = Convert.ToString(dr("staff_name")), .Trn = Convert.ToInt32(dr("trn")),
                                .TotalAmount = Convert.ToDecimal(dr("net_amt")), .TaxAmount = Convert.ToDecimal(dr("tax_amt")), .DiscountAmount = Convert.ToDecimal(dr("discount_amt"))})
                        End While
                        dr.NextResult()
                        While dr.Read()
                            ' This set keeps every status, as stored and not upper-cased, so
                            ' BuildSummaryHtml filters it to invoiced lines itself.
                            data.Services.Add(New ItemSummaryModel With {.DocRef = Convert.ToString(dr("doc_ref")), .DocDate = Convert.ToDateTime(dr("doc_date")),
                                .ServiceName = Convert.ToString(dr("service_name")), .CategoryName = Convert.ToString(dr("category_name")),
                                .Qty = Convert.ToDecimal(dr("qty")), .DiscountAmount = Convert.ToDecimal(dr("discount_amt")),
                                .TotalAmount = Convert.ToDecimal(dr("net_amt")), .Status = Convert.ToString(dr("status"))})
                        End While
                    End Using
                End Using
            End Using
            Return data
        End Function

        ''' <summary>
        ''' The summary as one HTML page: counts, invoiced customers with their total, the staff
        ''' totals and the invoiced services grouped by name. Text is HTML-encoded.
        ''' </summary>
        Public Shared Function BuildSummaryHtml(data As SummaryData, fromDate As Date, toDate As Date) As String
            Dim fmt = Code.Currency_Format
            Dim h As New StringBuilder()
            h.Append("<html><head><meta charset='utf-8'><style>body{font-family:Arial;font-size:12px}table{border-collapse:collapse;width:100%}td,th{border-bottom:1px solid #ccc;padding:2px}.r{text-align:right}</style></head><body>")
            ' The slashes in dd/MM/yyyy are replaced by the current culture's date separator.
            h.Append("<h3>Summary Report</h3><div>").Append(fromDate.ToString("dd/MM/yyyy")).Append(" - ").Append(toDate.ToString("dd/MM/yyyy")).Append("</div>")
            h.Append("<table><tr><td>All</td><td class='r'>").Append(data.AllCnt).Append("</td></tr><tr><td>Invoiced</td><td class='r'>").Append(data.InvoiceCount)
            h.Append("</td></tr><tr><td>Pending</td><td class='r'>").Append(data.PindingCount).Append("</td></tr><tr><td>Cancelled</td><td class='r'>").Append(data.CanceledCount).Append("</td></tr></table>")

            h.Append("<h4>Customers</h4><table><tr><th>Doc</th><th>Customer</th><th class='r'>Net</th></tr>")
            For Each c In data.Customers
                h.Append("<tr><td>").Append(Enc(c.DocRef)).Append("</td><td>").Append(Enc(c.CustomerName)).Append("</td><td class='r'>").Append(c.NetAmount.ToString(fmt)).Append("</td></tr>")
            Next
            ' The total sums NetAmount over the listed customers. With no customers it shows zero
            ' in the currency format.
            h.Append("<tr><th></th><th>Total</th><th class='r'>").Append(data.Customers.Sum(Function(c) c.NetAmount).ToString(fmt)).Append("</th></tr></table>")

            h.Append("<h4>Staff</h4><table><tr><th>Staff</th><th class='r'>Services</th><th class='r'>Net</th></tr>")
            ' Rows are grouped by staff id, and the name comes from the group's first row.
            ' Services counts assignment rows, not distinct appointments, and Net adds their line
            ' amounts. Three served lines of 50 show as 3 and 150.
            For Each g In data.Staffs.GroupBy(Function(s) s.StaffID)
                h.Append("<tr><td>").Append(Enc(g.First().StaffName)).Append("</td><td class='r'>").Append(g.Count()).Append("</td><td class='r'>").Append(g.Sum(Function(s) s.TotalAmount).ToString(fmt)).Append("</td></tr>")
            Next
            h.Append("</table>")

            h.Append("<h4>Services</h4><table><tr><th>Service</th><th class='r'>Qty</th><th class='r'>Net</th></tr>")
            ' A line is kept only when its status equals INVOICE in any letter case. Lines are
            ' grouped by service name alone, so one name under two categories becomes a single
            ' row.
            For Each g In data.Services.Where(Function(s) String.Equals(s.Status, "INVOICE", StringComparison.OrdinalIgnoreCase)).GroupBy(Function(s) s.ServiceName)
                ' The format "0.##" drops trailing zeros and keeps at most two decimals, so 2.50
                ' shows as 2.5 and 3.00 as 3.
                h.Append("<tr><td>").Append(Enc(g.Key)).Append("</td><td class='r'>").Append(g.Sum(Function(s) s.Qty).ToString("0.##")).Append("</td><td class='r'>").Append(g.Sum(Function(s) s.TotalAmount).ToString(fmt)).Append("</td></tr>")
            Next
            h.Append("</table></body></html>")
            Return h.ToString()
        End Function

        ''' <summary>
        ''' Database text passes through here before it enters the page. Null becomes an empty
        ''' string, and characters such as &lt; and &amp; become entities so values cannot break the
        ''' markup.
        ''' </summary>
        Private Shared Function Enc(value As String) As String
            Return System.Net.WebUtility.HtmlEncode(If(value, ""))
        End Function
    End Class
End Namespace
