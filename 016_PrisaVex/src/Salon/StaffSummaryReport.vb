' Builds a narrow HTML staff-sales report for a date range and an optional branch, and shows it in
' a modal preview window. ShowPreview calls the HTML builder, which loads one ServiceRow per
' invoiced service line and staff link through FetchStaffServiceRows. It then groups those rows by
' staff and writes a net summary per staff, followed by a service listing per staff. Loading,
' building and showing each catch their own errors and show a message box, so a failure gives
' fewer rows or an empty page instead of an exception.
Option Strict Off
Imports System.Data.SqlClient
Imports System.Text

Namespace Salon
Public NotInheritable Class StaffSummaryReport

    ' Row for the two grouped sections
    Private Structure ServiceRow
        ''' <summary>
        ''' Holds the Sales_Repr code when one matches, otherwise the salesman id stored on the
        ''' staff link; it is empty only when both are null.
        ''' </summary>
        Public StaffId As String
        ''' <summary>
        ''' Falls back to the salesman id when no Sales_Repr name exists.
        ''' </summary>
        Public StaffName As String
        Public ServiceName As String
        ''' <summary>
        ''' The four amounts are never null, because the SQL turns nulls into 0 before
        ''' Convert.ToDecimal reads them.
        ''' </summary>
        Public Qty As Decimal
        Public Discount As Decimal
        Public Vat As Decimal
        Public Net As Decimal
    End Structure

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Salon "Staff Summary" report:
    '''  A) Header
    '''  B) Section 1 – STAFF SUMMARY (total per staff)
    '''  C) Section 2 – SERVICES BY STAFF (grouped listing under each staff)
    ''' All from:
    '''  cl_appointment_details + cl_appointment_details_serveres
    '''  + cl_appointment_master + Sales_Repr
    ''' </summary>
    Public Shared Sub ShowPreview(owner As IWin32Window,
                              fromDate As Date,
                              toDate As Date,
                              Optional branchCode As String = Nothing)
        Try
            ' If the build fails it returns an empty string, and the preview still opens with no
            ' content.
            Dim html = BuildThermalStaffSummaryHtml(fromDate, toDate, branchCode)
            Using f As New frm_html_preview
                f.WebBrowser1.DocumentText = html
                f.ShowDialog(owner)
            End Using
        Catch ex As Exception
            ' Only errors from showing the form reach this point, because fetch and build errors
            ' are reported inside those methods.
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ===== Load services-per-staff rows (across all branches if branchCode = Nothing) =====
    Private Shared Function FetchStaffServiceRows(fromDate As Date,
                                              toDate As Date,
                                              Optional branchCode As String = Nothing) _
        As List(Of ServiceRow)

        ' The returned list is never Nothing; a Nothing connection gives an empty list, and any
        ' error leaves only the rows read before it.
        Dim rows As New List(Of ServiceRow)(1024)

        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return rows

                ' IMPORTANT: source table cl_appointment_details_serveres
                Dim cmdTxt As String =
                "
SET NOCOUNT ON;
SELECT
    ISNULL(sr.Code, ds.salesManID) AS staff_id,
    ISNULL(sr.Name, ds.salesManID) AS staff_name,
    ISNULL(d.descr,'')            AS service_name,
    ISNULL(d.qty,0)               AS qty,
    ISNULL(d.discountAmout,0)     AS discount_amt,
    ISNULL(d.taxAmount,0)         AS vat_amt,
    ISNULL(d.netAmount,0)         AS net_amt
FROM cl_appointment_details_serveres ds
JOIN cl_appointment_details d
  ON d.trn=ds.fromTrn AND d.doc_ref=ds.doc_ref AND d.branch_code=ds.branch_code
JOIN cl_appointment_master m
  ON m.doc_ref=d.doc_ref AND m.branch_code=d.branch_code
LEFT JOIN Sales_Repr sr
  ON sr.Code=ds.salesManID
WHERE CAST(m.doc_date AS date) BETWEEN @d1 AND @d2
  AND UPPER(ISNULL(m.status,''))='INVOICE'
  AND (@b IS NULL OR d.branch_code=@b)
ORDER BY staff_name, staff_id, service_name;"

                ' Each staff link is joined to its service line on transaction, document and
                ' branch. A line linked to two staff comes back twice, once under each staff, with
                ' its full amounts both times. Only masters whose status reads INVOICE in any
                ' letter case are counted.
                Using cmd As New SqlCommand(cmdTxt, con)

                    ' 0 lets the query run with no time limit.
                    cmd.CommandTimeout = 0
                    ' The SQL casts doc_date to a date and uses BETWEEN, so both end days count in
                    ' full whatever their times, and equal dates cover one whole day.
                    cmd.Parameters.AddWithValue("@d1", fromDate.Date)
                    cmd.Parameters.AddWithValue("@d2", toDate.Date)
                    ' A null, empty or whitespace branch is sent as DBNull, which makes the @b IS
                    ' NULL test true and includes every branch.
                    cmd.Parameters.AddWithValue("@b",
                    If(String.IsNullOrWhiteSpace(branchCode), CType(DBNull.Value, Object), branchCode))

                    Using rdr = cmd.ExecuteReader()
                        While rdr.Read()
                            ' Columns are read by position, so the SELECT list must keep the order
                            ' id, name, service, qty, discount, VAT, net.
                            rows.Add(New ServiceRow With {
                            .StaffId = If(rdr.IsDBNull(0), "", rdr.GetString(0)),
                            .StaffName = If(rdr.IsDBNull(1), "", rdr.GetString(1)),
                            .ServiceName = If(rdr.IsDBNull(2), "", rdr.GetString(2)),
                            .Qty = Convert.ToDecimal(rdr.GetValue(3)),
                            .Discount = Convert.ToDecimal(rdr.GetValue(4)),
                            .Vat = Convert.ToDecimal(rdr.GetValue(5)),
                            .Net = Convert.ToDecimal(rdr.GetValue(6))
                        })
                        End While
                    End Using

                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("FetchStaffServiceRows: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return rows
    End Function


    ' ===== HTML builder (thermal layout, A, B and C sections) =====
    Private Shared Function BuildThermalStaffSummaryHtml(fromDate As Date,
                                                     toDate As Date,
                                                     Optional branchCode As String = Nothing) _
        As String

        ' Any exception in here is shown to the user, and the caller gets an empty string.
        Try
            ' ---- 1) Load service-level rows ----
            Dim rows As List(Of ServiceRow) =
            FetchStaffServiceRows(fromDate, toDate, branchCode)

            ' ---- 2) Common grouping by "StaffNameOrId" ----
            Dim sb As New StringBuilder(20000)
            Dim rangeTxt As String = $"{fromDate:yyyy-MM-dd} → {toDate:yyyy-MM-dd}"

            ' Group by (StaffId + StaffName), keep order by visible staff name
            Dim groups = rows _
            .GroupBy(Function(x) New With {
                             Key .StaffId = x.StaffId,
                             Key .Nm = If(String.IsNullOrWhiteSpace(x.StaffName), x.StaffId, x.StaffName)
                         }) _
            .OrderBy(Function(g) g.Key.Nm) _
            .ToList()
            ' --- Grand totals (all staff) ---
            Dim grandTotalQty As Decimal = rows.Sum(Function(x) x.Qty)
            Dim grandTotalDisc As Decimal = rows.Sum(Function(x) x.Discount)
            Dim grandTotalVat As Decimal = rows.Sum(Function(x) x.Vat)
            ' Sums the net of every fetched row, so it equals the sum of the per-staff net figures
            ' in section B; for example, 1,284.50 and 300.00 give 1,584.50.
            Dim grandTotalNet As Decimal = rows.Sum(Function(x) x.Net)
            ' =============================
            ' A) Header (Thermal info)
            ' =============================
            sb.AppendLine("<!doctype html>")
            sb.AppendLine("<html><head>")
            sb.AppendLine("<meta http-equiv='Content-Type' content='text/html; charset=utf-8'/>")
            sb.AppendLine("<meta name='viewport' content='width=device-width, initial-scale=1'/>")
            sb.AppendLine($"<title>Salon Staff Summary ({rangeTxt})</title>")
            sb.AppendLine("<style>")
            sb.AppendLine("body{font-family:Arial,Segoe UI,Tahoma,sans-serif;font-size:14px;font-weight:400;color:#000;margin:0;padding:8px;}")
            ' Keeps all content in a centred column 270 pixels wide, and every table below fills
            ' that column.
            sb.AppendLine(".wrap{width:270px;margin:0 auto;}")
            sb.AppendLine(".header,.section-name{border:1px solid #000;padding:6px;text-align:center;background:#f9f9f9;margin:6px 0;font-weight:600;}")
            sb.AppendLine(".section{border:1px solid #000;padding:6px;margin:10px 0;background:#fff;}")
            sb.AppendLine(".staff-title{border:1px solid #000;padding:4px;margin:6px 0;background:#eee;font-weight:600;}")
            sb.AppendLine("table{width:100%;border-collapse:collapse;margin-top:4px;}")
            sb.AppendLine("th,td{padding:3px 0;vertical-align:top;}")
            sb.AppendLine("th{text-align:center;border-bottom:1px solid #000;background:#f2f2f2;}")
            sb.AppendLine(".r{text-align:right}")
            sb.AppendLine(".b{font-weight:600}")
            sb.AppendLine(".line{border-top:1px dashed #000;margin:4px 0}")
            sb.AppendLine("</style></head><body><div class='wrap'>")

            ' The branch part is added only for a non-blank code, and the code is encoded because
            ' it comes from the caller.
            sb.AppendLine($"<div class='header'>Salon Staff Summary<br/>{rangeTxt}" &
                      $"{If(String.IsNullOrWhiteSpace(branchCode), "", $" | BR: {HtmlEncode(branchCode)}")}</div>")

            ' =============================
            ' B) Section 1 – STAFF SUMMARY
            ' =============================
            sb.AppendLine("<div class='section'>")
            sb.AppendLine("<div class='section-name'>STAFF SUMMARY</div>")
            sb.AppendLine("<table>")
            ' ====== Staff summary rows ======
            For Each g In groups
                ' Each group holds the rows of one (StaffId, display name) pair, and the Key
                ' fields make both values part of equality. The display name falls back to the id
                ' when the name is blank, and groups are sorted by that name.
                Dim totQty As Decimal = g.Sum(Function(x) x.Qty)
                Dim totDisc As Decimal = g.Sum(Function(x) x.Discount)
                Dim totVat As Decimal = g.Sum(Function(x) x.Vat)
                Dim totNet As Decimal = g.Sum(Function(x) x.Net)

                ' Only the net total is printed, with two decimals and the current culture's
                ' separators; for example, net values 50.00 and 1,234.50 print as 1,284.50.
                sb.AppendLine(
                $"<tr><td>{HtmlEncode(g.Key.Nm)}</td>" &
                $"<td class='r'>{totNet.ToString("#,##0.00")}</td></tr>"
            )
            Next
            ' ====== Grand total row ======
            sb.AppendLine("<tr><td class='b'>TOTAL</td>" &
              $"<td class='r b'>{grandTotalNet.ToString("#,##0.00")}</td></tr>")

            sb.AppendLine("</table></div>")

            ' =============================================
            ' C) Section 2 – SERVICES BY STAFF (grouped)
            ' =============================================
            sb.AppendLine("<div class='section'>")
            sb.AppendLine("<div class='section-name'>SERVICES BY STAFF</div>")

            ' This loop walks the same sorted groups as section B, so staff appear in the same
            ' order in both sections.
            For Each g In groups
                Dim staffTot_qty As Decimal = 0D
                Dim staffTot_disc As Decimal = 0D
                Dim staffTot_vat As Decimal = 0D
                Dim staffTot_net As Decimal = 0D

                ' Staff header
                sb.AppendLine($"<div class='staff-title'>{HtmlEncode(g.Key.Nm)} ({HtmlEncode(g.Key.StaffId)})</div>")
                ' Each staff has a five-column table. Every service gets a name row spanning all
                ' columns, then a row of numbers with an empty first cell, then a dashed
                ' separator.
                sb.AppendLine("<table>")
                sb.AppendLine("<thead><tr>" &
                          "<th>Service</th>" &
                          "<th class='r'>Qty</th>" &
                          "<th class='r'>Discount</th>" &
                          "<th class='r'>VAT</th>" &
                          "<th class='r'>Net Amt</th></tr></thead><tbody>")

                ' Per-service lines
                For Each row In g.OrderBy(Function(x) x.ServiceName)

                    ' Rows with the same service name are not merged: each fetched row prints on
                    ' its own, sorted by service name.
                    sb.AppendLine($"<tr><td colspan='5'>{HtmlEncode(row.ServiceName)}</td></tr>")
                    ' Quantity has no decimals, so a fractional quantity shows rounded (2.4 prints
                    ' as 2), while the money columns keep two decimals.
                    sb.AppendLine(
                    $"<tr><td></td>" &
                    $"<td class='r'>{row.Qty.ToString("#,##0")}</td>" &
                    $"<td class='r'>{row.Discount.ToString("#,##0.00")}</td>" &
                    $"<td class='r'>{row.Vat.ToString("#,##0.00")}</td>" &
                    $"<td class='r b'>{row.Net.ToString("#,##0.00")}</td></tr>")

                    sb.AppendLine("<tr><td colspan='5'><div class='line'></div></td></tr>")

                    ' Totals
                    staffTot_qty += row.Qty
                    staffTot_disc += row.Discount
                    staffTot_vat += row.Vat
                    ' The net subtotal equals this staff's figure in the summary section, because
                    ' both add up the same group's rows.
                    staffTot_net += row.Net
                Next

                ' Staff subtotal
                sb.AppendLine($"<tr><td colspan='5' class='r b'>Subtotal → {staffTot_net.ToString("#,##0.00")}</td></tr>")
                sb.AppendLine("</tbody></table>")

            Next

            sb.AppendLine("</div>") ' end services by staff section
            sb.AppendLine("</div></body></html>")

            Return sb.ToString()

        Catch ex As Exception
            Code.MsgBox($"BuildThermalStaffSummaryHtml: {ex.Message}", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function


    ' Simple HTML encoder
    Private Shared Function HtmlEncode(s As String) As String
        ' Null and empty input both return an empty string, so nullable database text can be
        ' passed in directly.
        If String.IsNullOrEmpty(s) Then Return String.Empty
        ' "&" is replaced first so that the entities added later are not encoded again; "<"
        ' becomes "&lt;", not "&amp;lt;".
        Return s.Replace("&", "&amp;") _
                .Replace("<", "&lt;") _
                .Replace(">", "&gt;") _
                .Replace("""", "&quot;") _
                .Replace("'", "&#39;")
    End Function


End Class
End Namespace
