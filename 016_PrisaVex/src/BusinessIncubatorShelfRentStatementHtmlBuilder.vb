' Turns supplier shelf-rent data held in DataTables into a complete, self-contained HTML
' statement, either for one supplier or as a management summary across suppliers. Each public
' builder writes into one StringBuilder in a fixed order: document start with embedded CSS,
' header, totals cards, the body, then the footer that closes the page. The layout value is
' checked at several points and picks a wide A4 table view or a narrow thermal card view; the
' matching CSS is the one written into the head. Every cell is read through tolerant helpers that
' turn missing columns and DBNull into empty text or zero, and all text passes through HTML
' encoding before output.
Imports System.Globalization
Imports System.Net
Imports System.Text

''' <summary>
''' Holds only Shared members, and the Private constructor stops callers from creating instances, so
''' it is used purely as a set of static builder functions.
''' </summary>
Public NotInheritable Class BusinessIncubatorShelfRentStatementHtmlBuilder
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Short form for callers with no item history: it passes Nothing for itemHistory and always
    ''' uses the thermal layout, so the Item History panel shows its "No items found" message.
    ''' </summary>
    Public Shared Function BuildSupplierStatementHtml(rows As DataTable, suppCode As String, supplierName As String, fromDate As Date?, toDate As Date?) As String
        Return BuildSupplierStatementHtml(rows, Nothing, suppCode, supplierName, fromDate, toDate, BusinessIncubatorStatementLayout.Thermal)
    End Function

    ''' <summary>
    ''' When the caller passes a blank supplier code or name, the value is taken from the first rent
    ''' row's supp_code or supplier_name column, so the header can still name the supplier. The
    ''' steps must stay in this order because AppendDocumentStart opens html, head, body and main,
    ''' and only AppendDocumentEnd closes them.
    ''' </summary>
    Public Shared Function BuildSupplierStatementHtml(rows As DataTable, itemHistory As DataTable, suppCode As String, supplierName As String, fromDate As Date?, toDate As Date?, layout As BusinessIncubatorStatementLayout) As String
        ' An empty or missing rows table leaves the supplier parameters as they came in.
        ' JoinCodeName then yields an empty string, and AppendInfoLine prints it as "-".
        If rows IsNot Nothing AndAlso rows.Rows.Count > 0 Then
            If String.IsNullOrWhiteSpace(suppCode) Then suppCode = TextValue(rows.Rows(0), "supp_code")
            If String.IsNullOrWhiteSpace(supplierName) Then supplierName = TextValue(rows.Rows(0), "supplier_name")
        End If

        Dim title = "Business Incubator Supplier Statement"
        Dim html As New StringBuilder()
        AppendDocumentStart(html, title, layout)
        AppendHeader(html, title, DateRangeText(fromDate, toDate))
        AppendInfoLine(html, "Supplier", JoinCodeName(suppCode, supplierName), "supplier-card")
        ' Totals leave out cancelled rows, but the status line below and the rent history list
        ' both still show cancelled charges.
        AppendRentTotals(html, rows)
        ' StatusSummary returns plain text, so it is encoded here. It is the only text on this
        ' line.
        html.AppendLine("<div class='status-line'>" & H(StatusSummary(rows)) & "</div>")
        ' Layout values other than A4 fall through to the thermal card sections.
        If layout = BusinessIncubatorStatementLayout.A4 Then
            AppendSupplierRentTable(html, rows)
        Else
            AppendSupplierRentSections(html, rows)
        End If
        ' Item history is rendered for both layouts. Its own method handles a Nothing or empty
        ' table.
        AppendSupplierItemHistory(html, itemHistory, layout)
        AppendDocumentEnd(html, "Item history is operational stock/sales movement only; it is not supplier payable activity. On Hand is calculated from supplier item movement through To Date, or all history when To Date is empty.")
        Return html.ToString()
    End Function

    ''' <summary>
    ''' Short form that always produces the thermal layout.
    ''' </summary>
    Public Shared Function BuildManagementStatementHtml(rows As DataTable, fromDate As Date?, toDate As Date?) As String
        Return BuildManagementStatementHtml(rows, fromDate, toDate, BusinessIncubatorStatementLayout.Thermal)
    End Function

    ''' <summary>
    ''' Each row of rows is expected to hold one supplier's aggregated figures (total_rent_amount,
    ''' contract_count, paid_count and so on), not individual charges.
    ''' </summary>
    Public Shared Function BuildManagementStatementHtml(rows As DataTable, fromDate As Date?, toDate As Date?, layout As BusinessIncubatorStatementLayout) As String
        Dim title = "Business Incubator Management Statement"
        Dim html As New StringBuilder()
        AppendDocumentStart(html, title, layout)
        AppendHeader(html, title, DateRangeText(fromDate, toDate))
        ' Totals are written before the empty check. With no rows every card shows zero and the
        ' empty message follows.
        AppendManagementTotals(html, rows)

        If rows Is Nothing OrElse rows.Rows.Count = 0 Then
            html.AppendLine("<div class='empty'>No supplier shelf-rent entries found for this date range.</div>")
        ElseIf layout = BusinessIncubatorStatementLayout.A4 Then
            AppendManagementTable(html, rows)
        Else
            For Each row As DataRow In rows.Rows
                AppendManagementSupplier(html, row)
            Next
        End If

        AppendDocumentEnd(html, "")
        Return html.ToString()
    End Function

    ''' <summary>
    ''' Sums each amount column over all non-cancelled charge rows and writes seven metric cards. A
    ''' missing column adds zero through DecimalValue, so tables without the POS or receipt split
    ''' still render.
    ''' </summary>
    Private Shared Sub AppendRentTotals(html As StringBuilder, rows As DataTable)
        Dim totalRentAmount As Decimal = 0
        Dim totalInvoiceAmount As Decimal = 0
        Dim totalPosPaidAmount As Decimal = 0
        Dim totalReceiptPaidAmount As Decimal = 0
        Dim totalPaidAmount As Decimal = 0
        Dim totalCreditAmount As Decimal = 0
        Dim totalBalanceAmount As Decimal = 0

        If rows IsNot Nothing Then
            For Each row As DataRow In rows.Rows
                ' A row counts as cancelled only when payment_status equals "CANCELLED", compared
                ' case-insensitively. Every other status, including blank, is summed.
                If IsCancelled(row) Then Continue For

                totalRentAmount += DecimalValue(row, "rent_amount")
                totalInvoiceAmount += DecimalValue(row, "invoice_amount")
                totalPosPaidAmount += DecimalValue(row, "pos_paid_amount")
                totalReceiptPaidAmount += DecimalValue(row, "receipt_paid_amount")
                totalPaidAmount += DecimalValue(row, "paid_amount")
                totalCreditAmount += DecimalValue(row, "credit_amount")
                totalBalanceAmount += DecimalValue(row, "balance_amount")
            Next
        End If

        ' Fallback for data with no usable paid_amount: when the summed total paid is exactly
        ' zero, it becomes paid-now plus paid-later. For example, pos 40.000 and receipt 15.000
        ' with paid_amount 0 gives Total Paid 55.000. The check works on the total only, so one
        ' row with a nonzero paid_amount turns the fallback off for every row.
        If totalPaidAmount = 0D Then totalPaidAmount = totalPosPaidAmount + totalReceiptPaidAmount

        html.AppendLine("<section class='totals metrics'>")
        AppendAmountLine(html, "Rent", totalRentAmount, "metric metric-blue")
        AppendAmountLine(html, "Invoiced", totalInvoiceAmount, "metric metric-indigo")
        AppendAmountLine(html, "Total Paid", totalPaidAmount, "strong metric metric-stock")
        AppendAmountLine(html, "Paid now", totalPosPaidAmount, "metric metric-green")
        AppendAmountLine(html, "Paid later", totalReceiptPaidAmount, "metric metric-teal")
        AppendAmountLine(html, "Credit Billed", totalCreditAmount, "metric metric-amber")
        AppendAmountLine(html, "Open Balance", totalBalanceAmount, "strong metric metric-balance")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Same seven cards as AppendRentTotals, read from per-supplier aggregate columns. Rows are not
    ''' filtered by status here, because a row is a supplier summary and has no payment_status.
    ''' </summary>
    Private Shared Sub AppendManagementTotals(html As StringBuilder, rows As DataTable)
        Dim totalRent As Decimal = 0
        Dim totalInvoice As Decimal = 0
        Dim totalPosPaid As Decimal = 0
        Dim totalReceiptPaid As Decimal = 0
        Dim totalPaid As Decimal = 0
        Dim totalCredit As Decimal = 0
        Dim totalBalance As Decimal = 0

        If rows IsNot Nothing Then
            For Each row As DataRow In rows.Rows
                totalRent += DecimalValue(row, "total_rent_amount")
                totalInvoice += DecimalValue(row, "total_invoice_amount")
                totalPosPaid += DecimalValue(row, "pos_paid_amount")
                totalReceiptPaid += DecimalValue(row, "receipt_paid_amount")
                totalPaid += DecimalValue(row, "paid_amount")
                totalCredit += DecimalValue(row, "credit_amount")
                totalBalance += DecimalValue(row, "balance_amount")
            Next
        End If

        ' Same zero-total fallback as the supplier totals. For example, pos 100 plus receipt 20
        ' shows Total Paid 120 when the paid_amount columns sum to zero.
        If totalPaid = 0D Then totalPaid = totalPosPaid + totalReceiptPaid

        html.AppendLine("<section class='totals metrics'>")
        AppendAmountLine(html, "Rent", totalRent, "metric metric-blue")
        AppendAmountLine(html, "Invoiced", totalInvoice, "metric metric-indigo")
        AppendAmountLine(html, "Total Paid", totalPaid, "strong metric metric-stock")
        AppendAmountLine(html, "Paid now", totalPosPaid, "metric metric-green")
        AppendAmountLine(html, "Paid later", totalReceiptPaid, "metric metric-teal")
        AppendAmountLine(html, "Credit Billed", totalCredit, "metric metric-amber")
        AppendAmountLine(html, "Open Balance", totalBalance, "strong metric metric-balance")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Thermal rent body: one card per charge row, cancelled ones included, in the table's row
    ''' order. An empty table gets a message in place of the cards.
    ''' </summary>
    Private Shared Sub AppendSupplierRentSections(html As StringBuilder, rows As DataTable)
        html.AppendLine("<h2>Rent History</h2>")
        If rows Is Nothing OrElse rows.Rows.Count = 0 Then
            html.AppendLine("<div class='empty'>No shelf-rent entries found for this date range.</div>")
        Else
            For Each row As DataRow In rows.Rows
                AppendSupplierRentDetail(html, row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The card header shows the charge id and its raw payment status. Blank info values display as
    ''' "-", because AppendInfoLine passes them through DefaultText.
    ''' </summary>
    Private Shared Sub AppendSupplierRentDetail(html As StringBuilder, row As DataRow)
        Dim paymentStatus = TextValue(row, "payment_status")
        html.AppendLine("<section class='entry'>")
        html.AppendLine("<div class='entry-head'><span>" & H("Rent #" & TextValue(row, "rent_charge_id")) & "</span><strong>" & H(paymentStatus) & "</strong></div>")
        AppendInfoLine(html, "Contract", TextValue(row, "contract_no"))
        AppendInfoLine(html, "Period", PeriodText(row))
        AppendInfoLine(html, "Bill", BillText(row))
        ' POS receipt and Last RV appear as separate lines here. The A4 table merges them into one
        ' Receipt column.
        AppendInfoLine(html, "POS receipt", TextValue(row, "pos_receipt_no"))
        AppendInfoLine(html, "Last RV", ReceiptText(row))
        AppendAmountLine(html, "Rent", DecimalValue(row, "rent_amount"))
        AppendAmountLine(html, "Invoice", DecimalValue(row, "invoice_amount"))
        AppendAmountLine(html, "Total Paid", DecimalValue(row, "paid_amount"), "strong")
        AppendAmountLine(html, "Paid now", DecimalValue(row, "pos_paid_amount"))
        AppendAmountLine(html, "Paid later", DecimalValue(row, "receipt_paid_amount"))
        AppendAmountLine(html, "Credit Billed", DecimalValue(row, "credit_amount"))
        AppendAmountLine(html, "Open Balance", DecimalValue(row, "balance_amount"), "strong")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' A4 rent body: a single table inside a panel section. Each branch closes the panel itself, so
    ''' both paths leave the markup balanced.
    ''' </summary>
    Private Shared Sub AppendSupplierRentTable(html As StringBuilder, rows As DataTable)
        html.AppendLine("<section class='panel'>")
        html.AppendLine("<h2>Rent History</h2>")
        If rows Is Nothing OrElse rows.Rows.Count = 0 Then
            html.AppendLine("<div class='empty'>No shelf-rent entries found for this date range.</div>")
            html.AppendLine("</section>")
        Else
            ' The header cells and the per-row cells must stay in the same order and count,
            ' thirteen each. Adding a column means editing both lists.
            html.AppendLine("<table class='data rent-data'><thead><tr>")
            AppendTh(html, "Rent #")
            AppendTh(html, "Contract")
            AppendTh(html, "Period")
            AppendTh(html, "Bill")
            AppendTh(html, "Receipt")
            AppendTh(html, "Rent")
            AppendTh(html, "Invoice")
            AppendTh(html, "Total Paid")
            AppendTh(html, "Paid Now")
            AppendTh(html, "Paid Later")
            AppendTh(html, "Credit Billed")
            AppendTh(html, "Open Balance")
            AppendTh(html, "Status")
            html.AppendLine("</tr></thead><tbody>")
            For Each row As DataRow In rows.Rows
                html.AppendLine("<tr>")
                AppendTd(html, TextValue(row, "rent_charge_id"))
                AppendTd(html, TextValue(row, "contract_no"))
                AppendTd(html, PeriodText(row))
                AppendTd(html, BillText(row))
                ' The POS receipt number is preferred. The last receipt text, which may carry a
                ' count suffix, is shown only when the row has no POS receipt.
                AppendTd(html, FirstNonEmpty(TextValue(row, "pos_receipt_no"), ReceiptText(row)))
                AppendTdAmount(html, DecimalValue(row, "rent_amount"))
                AppendTdAmount(html, DecimalValue(row, "invoice_amount"))
                AppendTdAmount(html, DecimalValue(row, "paid_amount"))
                AppendTdAmount(html, DecimalValue(row, "pos_paid_amount"))
                AppendTdAmount(html, DecimalValue(row, "receipt_paid_amount"))
                AppendTdAmount(html, DecimalValue(row, "credit_amount"))
                AppendTdAmount(html, DecimalValue(row, "balance_amount"))
                AppendTd(html, TextValue(row, "payment_status"))
                html.AppendLine("</tr>")
            Next
            html.AppendLine("</tbody></table>")
            html.AppendLine("</section>")
        End If
    End Sub

    ''' <summary>
    ''' Opens a panel and always closes it. A Nothing or empty table returns early after the
    ''' message, so the helpers called below can assume at least one row.
    ''' </summary>
    Private Shared Sub AppendSupplierItemHistory(html As StringBuilder, rows As DataTable, layout As BusinessIncubatorStatementLayout)
        html.AppendLine("<section class='panel item-history'>")
        html.AppendLine("<h2>Item History</h2>")
        If rows Is Nothing OrElse rows.Rows.Count = 0 Then
            html.AppendLine("<div class='empty'>No items found for this supplier.</div>")
            html.AppendLine("</section>")
            Return
        End If

        ' Totals come before the detail so the summary cards sit at the top of the panel.
        AppendItemTotals(html, rows)
        If layout = BusinessIncubatorStatementLayout.A4 Then
            AppendItemHistoryTable(html, rows)
        Else
            For Each row As DataRow In rows.Rows
                AppendItemHistoryDetail(html, row)
            Next
        End If
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Needs a non-null table; AppendSupplierItemHistory checks this before the call. Sums quantity
    ''' and money columns over every item row. Quantities are formatted with three decimals, and
    ''' money uses the currency precision.
    ''' </summary>
    Private Shared Sub AppendItemTotals(html As StringBuilder, rows As DataTable)
        Dim totalReceipt As Decimal = 0
        Dim totalPosSold As Decimal = 0
        Dim totalInvoiceOut As Decimal = 0
        Dim totalReturn As Decimal = 0
        Dim totalDamage As Decimal = 0
        Dim totalNetOut As Decimal = 0
        Dim totalOnHand As Decimal = 0
        Dim totalSales As Decimal = 0
        Dim totalVat As Decimal = 0

        For Each row As DataRow In rows.Rows
            totalOnHand += DecimalValue(row, "on_hand")
            totalReceipt += DecimalValue(row, "receive_qty")
            totalPosSold += DecimalValue(row, "pos_sold_qty")
            totalInvoiceOut += DecimalValue(row, "sales_invoice_qty")
            totalReturn += DecimalValue(row, "return_qty")
            totalDamage += DecimalValue(row, "damage_qty")
            totalNetOut += DecimalValue(row, "net_out_qty")
            totalSales += DecimalValue(row, "sales_amount")
            totalVat += DecimalValue(row, "vat_amount")
        Next

        html.AppendLine("<section class='totals soft metrics'>")
        ' The Items card counts rows, so an item that appears on two rows counts twice.
        AppendInfoLine(html, "Items", rows.Rows.Count.ToString(CultureInfo.InvariantCulture), "metric metric-slate")
        AppendInfoLine(html, "On Hand Qty", FormatQty(totalOnHand), "metric metric-stock")
        AppendInfoLine(html, "Received Qty", FormatQty(totalReceipt), "metric metric-blue")
        AppendInfoLine(html, "POS Out Qty", FormatQty(totalPosSold), "metric metric-purple")
        AppendInfoLine(html, "Invoice Out Qty", FormatQty(totalInvoiceOut), "metric metric-indigo")
        AppendInfoLine(html, "Return Qty", FormatQty(totalReturn), "metric metric-green")
        AppendInfoLine(html, "Damage Qty", FormatQty(totalDamage), "metric metric-rose")
        AppendInfoLine(html, "Net Out Qty", FormatQty(totalNetOut), "metric metric-balance")
        AppendAmountLine(html, "Sales", totalSales, "metric metric-teal")
        AppendAmountLine(html, "VAT", totalVat, "metric metric-amber")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Thermal item card. The item name goes through DefaultText before encoding, so a missing name
    ''' shows "-" in the header. Missing dates and quantities appear as "-" and 0.000.
    ''' </summary>
    Private Shared Sub AppendItemHistoryDetail(html As StringBuilder, row As DataRow)
        html.AppendLine("<section class='entry item-entry'>")
        html.AppendLine("<div class='entry-head'><span>" & H(TextValue(row, "item_code")) & "</span><strong>" & H(DefaultText(TextValue(row, "item_name"))) & "</strong></div>")
        AppendInfoLine(html, "Arabic", TextValue(row, "item_ar_name"))
        AppendInfoLine(html, "Barcode", TextValue(row, "barcode"))
        AppendInfoLine(html, "Contract", ContractText(row))
        AppendInfoLine(html, "Shelf", TextValue(row, "shelf_code"))
        ' DateText returns empty for a missing or null column, and AppendInfoLine then shows "-".
        AppendInfoLine(html, "Attached", DateText(row, "first_attached_date"))
        AppendQtyLine(html, "On Hand", DecimalValue(row, "on_hand"))
        AppendQtyLine(html, "Received", DecimalValue(row, "receive_qty"))
        AppendQtyLine(html, "POS Out", DecimalValue(row, "pos_sold_qty"))
        AppendQtyLine(html, "Invoice Out", DecimalValue(row, "sales_invoice_qty"))
        AppendQtyLine(html, "Return", DecimalValue(row, "return_qty"))
        AppendQtyLine(html, "Damage", DecimalValue(row, "damage_qty"))
        AppendQtyLine(html, "Net Out", DecimalValue(row, "net_out_qty"))
        AppendAmountLine(html, "Sales", DecimalValue(row, "sales_amount"))
        AppendAmountLine(html, "VAT", DecimalValue(row, "vat_amount"))
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' A4 item table with fifteen columns. The header list and the per-row cells must stay aligned
    ''' in the same order.
    ''' </summary>
    Private Shared Sub AppendItemHistoryTable(html As StringBuilder, rows As DataTable)
        html.AppendLine("<table class='data item-data'><thead><tr>")
        AppendTh(html, "Item")
        AppendTh(html, "Name")
        AppendTh(html, "Arabic")
        AppendTh(html, "Barcode")
        AppendTh(html, "Contract")
        AppendTh(html, "Shelf")
        AppendTh(html, "On Hand")
        AppendTh(html, "Received")
        AppendTh(html, "POS Out")
        AppendTh(html, "Invoice Out")
        AppendTh(html, "Return")
        AppendTh(html, "Damage")
        AppendTh(html, "Net Out")
        AppendTh(html, "Sales")
        AppendTh(html, "VAT")
        html.AppendLine("</tr></thead><tbody>")
        For Each row As DataRow In rows.Rows
            html.AppendLine("<tr>")
            ' Text cells go through AppendTd, which uses DefaultText, so blank names, barcodes or
            ' shelves show "-".
            AppendTd(html, TextValue(row, "item_code"))
            AppendTd(html, TextValue(row, "item_name"))
            AppendTd(html, TextValue(row, "item_ar_name"))
            AppendTd(html, TextValue(row, "barcode"))
            AppendTd(html, ContractText(row))
            AppendTd(html, TextValue(row, "shelf_code"))
            AppendTdQty(html, DecimalValue(row, "on_hand"))
            AppendTdQty(html, DecimalValue(row, "receive_qty"))
            AppendTdQty(html, DecimalValue(row, "pos_sold_qty"))
            AppendTdQty(html, DecimalValue(row, "sales_invoice_qty"))
            AppendTdQty(html, DecimalValue(row, "return_qty"))
            AppendTdQty(html, DecimalValue(row, "damage_qty"))
            AppendTdQty(html, DecimalValue(row, "net_out_qty"))
            AppendTdAmount(html, DecimalValue(row, "sales_amount"))
            AppendTdAmount(html, DecimalValue(row, "vat_amount"))
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table>")
    End Sub

    ''' <summary>
    ''' Thermal card for one supplier aggregate row. The two counts are printed as invariant
    ''' integers, and a missing count prints 0.
    ''' </summary>
    Private Shared Sub AppendManagementSupplier(html As StringBuilder, row As DataRow)
        html.AppendLine("<section class='entry'>")
        html.AppendLine("<div class='entry-head'><span>" & H(JoinCodeName(TextValue(row, "supp_code"), TextValue(row, "supplier_name"))) & "</span></div>")
        AppendInfoLine(html, "Contracts", IntValue(row, "contract_count").ToString(CultureInfo.InvariantCulture))
        AppendInfoLine(html, "Charges", IntValue(row, "rent_charge_count").ToString(CultureInfo.InvariantCulture))
        AppendAmountLine(html, "Rent", DecimalValue(row, "total_rent_amount"))
        AppendAmountLine(html, "Invoiced", DecimalValue(row, "total_invoice_amount"))
        AppendAmountLine(html, "Total Paid", DecimalValue(row, "paid_amount"), "strong")
        AppendAmountLine(html, "Paid now", DecimalValue(row, "pos_paid_amount"))
        AppendAmountLine(html, "Paid later", DecimalValue(row, "receipt_paid_amount"))
        AppendAmountLine(html, "Credit Billed", DecimalValue(row, "credit_amount"))
        AppendAmountLine(html, "Open Balance", DecimalValue(row, "balance_amount"), "strong")
        ' Status counts come from the row's own count columns; they are not recomputed from
        ' charges.
        AppendInfoLine(html, "Status", StatusCountsText(row))
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Only called when rows has at least one row, because BuildManagementStatementHtml handles the
    ''' empty case first. Eleven headers match eleven cells per row.
    ''' </summary>
    Private Shared Sub AppendManagementTable(html As StringBuilder, rows As DataTable)
        html.AppendLine("<section class='panel'>")
        html.AppendLine("<h2>Supplier Summary</h2>")
        html.AppendLine("<table class='data management-data'><thead><tr>")
        AppendTh(html, "Supplier")
        AppendTh(html, "Contracts")
        AppendTh(html, "Charges")
        AppendTh(html, "Rent")
        AppendTh(html, "Invoiced")
        AppendTh(html, "Total Paid")
        AppendTh(html, "Paid Now")
        AppendTh(html, "Paid Later")
        AppendTh(html, "Credit Billed")
        AppendTh(html, "Open Balance")
        AppendTh(html, "Status Counts")
        html.AppendLine("</tr></thead><tbody>")
        For Each row As DataRow In rows.Rows
            html.AppendLine("<tr>")
            AppendTd(html, JoinCodeName(TextValue(row, "supp_code"), TextValue(row, "supplier_name")))
            ' Integer counts get the num class, so the A4 CSS right-aligns them like the amounts.
            AppendTd(html, IntValue(row, "contract_count").ToString(CultureInfo.InvariantCulture), "num")
            AppendTd(html, IntValue(row, "rent_charge_count").ToString(CultureInfo.InvariantCulture), "num")
            AppendTdAmount(html, DecimalValue(row, "total_rent_amount"))
            AppendTdAmount(html, DecimalValue(row, "total_invoice_amount"))
            AppendTdAmount(html, DecimalValue(row, "paid_amount"))
            AppendTdAmount(html, DecimalValue(row, "pos_paid_amount"))
            AppendTdAmount(html, DecimalValue(row, "receipt_paid_amount"))
            AppendTdAmount(html, DecimalValue(row, "credit_amount"))
            AppendTdAmount(html, DecimalValue(row, "balance_amount"))
            AppendTd(html, StatusCountsText(row))
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table>")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Writes everything up to and including the opening main element. AppendDocumentEnd must later
    ''' close main, body and html.
    ''' </summary>
    Private Shared Sub AppendDocumentStart(html As StringBuilder, title As String, layout As BusinessIncubatorStatementLayout)
        html.AppendLine("<!doctype html>")
        html.AppendLine("<html><head><meta charset='utf-8' />")
        ' Custom meta tags carry the report name and paper size: A4 uses a paper name, and thermal
        ' uses a fixed 80mm width.
        html.AppendLine("<meta name='pdf-report-name' content='" & H(title) & "' />")
        If layout = BusinessIncubatorStatementLayout.A4 Then
            html.AppendLine("<meta name='pdf-paper' content='A4' />")
        Else
            html.AppendLine("<meta name='pdf-width' content='80mm' />")
        End If
        html.AppendLine("<title>" & H(title) & "</title>")
        html.AppendLine("<style>")
        ' Only one stylesheet is embedded. Class names used by the Append methods must exist in it
        ' to get styled. For example, metric-slate and supplier-card are defined only in the A4
        ' CSS, so in thermal output those cards keep the base styling.
        If layout = BusinessIncubatorStatementLayout.A4 Then
            AppendA4Css(html)
        Else
            AppendThermalCss(html)
        End If
        html.AppendLine("</style>")
        ' The body class records the layout. Neither stylesheet selects on it, so it only labels
        ' the document.
        html.AppendLine("</head><body class='" & (If(layout = BusinessIncubatorStatementLayout.A4, "layout-a4", "layout-thermal")) & "'>")
        html.AppendLine("<main class='page'>")
    End Sub

    ''' <summary>
    ''' Narrow receipt styling: a 74mm body inside an 80mm page with 3mm margins. Label and value
    ''' are floated left and right on one line, and the value is capped at 48mm so long text wraps.
    ''' </summary>
    Private Shared Sub AppendThermalCss(html As StringBuilder)
        html.AppendLine("@page{size:80mm auto;margin:3mm;}body{font-family:Tahoma,Arial,sans-serif;width:74mm;margin:0 auto;color:#111827;font-size:10px;line-height:1.35;background:#fff;}h1{font-size:14px;text-align:center;margin:0 0 3px 0;}h2{font-size:12px;margin:8px 0 4px;border-bottom:1px solid #111827;padding-bottom:2px;}section{page-break-inside:avoid;}table{width:100%;border-collapse:collapse}.header{text-align:center;border-bottom:1px dashed #111827;padding-bottom:6px;margin-bottom:6px}.sub{font-size:9px;color:#4b5563}.info,.amount{clear:both;overflow:hidden;border:1px solid #e5e7eb;border-left:3px solid #9ca3af;border-radius:3px;padding:3px;margin:2px 0;background:#f9fafb;box-sizing:border-box}.metric-blue{border-left-color:#2563eb}.metric-indigo{border-left-color:#4f46e5}.metric-green{border-left-color:#059669}.metric-teal{border-left-color:#0d9488}.metric-amber{border-left-color:#d97706}.metric-balance{border-left-color:#f97316}.metric-stock{border-left-color:#16a34a}.metric-purple{border-left-color:#7c3aed}.metric-rose{border-left-color:#e11d48}.label{float:left;color:#4b5563}.value{float:right;text-align:right;font-weight:600;max-width:48mm}.num{font-variant-numeric:tabular-nums}.totals{border:1px solid #111827;border-radius:4px;padding:4px;margin:6px 0;background:#fff}.totals.soft{border-color:#9ca3af}.strong .label,.strong .value{font-size:12px;color:#111827}.status-line,.empty{padding:5px 0;text-align:center}.entry{clear:both;border-top:1px dashed #111827;padding-top:5px;margin-top:5px}.entry-head{clear:both;overflow:hidden;font-weight:700;margin-bottom:3px}.entry-head span{float:left;max-width:30mm}.entry-head strong{float:right;max-width:39mm;text-align:right}.muted{color:#6b7280}.footer{clear:both;text-align:center;border-top:1px dashed #111827;margin-top:8px;padding-top:5px;color:#4b5563;font-size:9px}")
    End Sub

    ''' <summary>
    ''' Landscape A4 styling: a 277mm page width, 297mm minus two 8mm margins. Info and amount cards
    ''' are inline-blocks at about one third width, or about one quarter inside totals. Tables use
    ''' fixed layout with word breaking so wide columns cannot push past the page. The print media
    ''' block removes the screen background, shadow and page padding.
    ''' </summary>
    Private Shared Sub AppendA4Css(html As StringBuilder)
        html.AppendLine("@page{size:A4 landscape;margin:8mm;}body{font-family:Tahoma,Arial,sans-serif;color:#111827;background:#eef2f7;font-size:10.5px;line-height:1.35;margin:0;}h1{font-size:22px;text-align:center;margin:0 0 4px;color:#fff;}h2{font-size:14px;margin:0 0 7px;color:#111827;border-bottom:1px solid #cbd5e1;padding-bottom:4px}.page{width:277mm;min-height:190mm;margin:0 auto;background:#fff;padding:7mm;box-sizing:border-box;box-shadow:0 10px 24px rgba(15,23,42,.10)}.header{text-align:center;background:#1f2a44;border-bottom:4px solid #38bdf8;border-radius:6px;padding:10px 12px;margin-bottom:10px}.sub{font-size:10px;color:#dbeafe}.info,.amount{display:inline-block;width:32.55%;box-sizing:border-box;border:1px solid #dbe3ef;border-left:4px solid #64748b;border-radius:5px;margin:3px .25%;padding:7px 9px;vertical-align:top;background:#f8fafc;min-height:43px}.info.supplier-card{width:99.5%;border-left-color:#1f2a44;background:#f8fafc}.label{display:block;color:#475569;font-size:9.5px;text-transform:uppercase}.value{display:block;font-weight:700;word-break:break-word;color:#0f172a}.num{font-variant-numeric:tabular-nums;text-align:right}.totals{border:1px solid #dbe3ef;background:#fff;padding:6px;margin:8px 0 10px;border-radius:6px}.totals .info,.totals .amount{width:24.45%;}.metric-blue{background:#eff6ff;border-left-color:#2563eb}.metric-indigo{background:#eef2ff;border-left-color:#4f46e5}.metric-green{background:#ecfdf5;border-left-color:#059669}.metric-teal{background:#f0fdfa;border-left-color:#0d9488}.metric-amber{background:#fffbeb;border-left-color:#d97706}.metric-balance{background:#fff7ed;border-left-color:#f97316}.metric-stock{background:#f0fdf4;border-left-color:#16a34a}.metric-slate{background:#f8fafc;border-left-color:#64748b}.metric-purple{background:#f5f3ff;border-left-color:#7c3aed}.metric-rose{background:#fff1f2;border-left-color:#e11d48}.strong .label,.strong .value{font-size:12px;color:#111827}.status-line{display:block;border:1px solid #dbe3ef;border-left:4px solid #38bdf8;background:#f8fafc;border-radius:5px;padding:7px 10px;margin:8px 0 10px;text-align:center;font-weight:700}.empty{padding:8px;text-align:center;color:#64748b}.panel{page-break-inside:avoid;margin-top:10px;border:1px solid #dbe3ef;border-radius:6px;padding:8px;background:#fff}.data{width:100%;border-collapse:collapse;table-layout:fixed}.data th{background:#1f2937;color:#fff;border:1px solid #111827;padding:5px;text-align:left;white-space:normal}.data td{border:1px solid #d1d5db;padding:5px;vertical-align:top;word-break:break-word}.data tbody tr:nth-child(even){background:#f8fafc}.data td.num{text-align:right;white-space:nowrap}.item-data{font-size:9px}.item-data th,.item-data td{padding:4px}.rent-data{font-size:9.5px}.management-data{font-size:9.5px}.footer{text-align:center;border-top:1px solid #cbd5e1;margin-top:12px;padding-top:7px;color:#475569;font-size:10px}@media print{body{background:#fff}.page{width:auto;min-height:0;margin:0;padding:0;box-shadow:none}.header{border-radius:0}.panel,.totals,.info,.amount,.status-line{break-inside:avoid}}")
    End Sub

    ''' <summary>
    ''' The Printed line uses the local clock at build time, so two builds of the same data differ
    ''' in that line.
    ''' </summary>
    Private Shared Sub AppendHeader(html As StringBuilder, title As String, rangeText As String)
        html.AppendLine("<div class='header'>")
        html.AppendLine("<h1>" & H(title) & "</h1>")
        html.AppendLine("<div class='sub'>" & H(rangeText) & "</div>")
        html.AppendLine("<div class='sub'>Printed: " & H(DateTime.Now.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)) & "</div>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' The fixed shelf-rent note is always printed. A non-blank extra note is trimmed and appended
    ''' after a single space, and the whole footer is encoded once.
    ''' </summary>
    Private Shared Sub AppendDocumentEnd(html As StringBuilder, extraNote As String)
        Dim note = "Business Incubator shelf rent only. Supplier payable entries are excluded."
        If Not String.IsNullOrWhiteSpace(extraNote) Then note &= " " & extraNote.Trim()
        html.AppendLine("<div class='footer'>" & H(note) & "</div>")
        html.AppendLine("</main></body></html>")
    End Sub

    ''' <summary>
    ''' An optional rowClass adds CSS classes after "info", which the stylesheets use for card
    ''' colour or width. A blank value prints as "-", never as an empty span.
    ''' </summary>
    Private Shared Sub AppendInfoLine(html As StringBuilder, labelText As String, valueText As String, Optional rowClass As String = "")
        Dim className = If(String.IsNullOrWhiteSpace(rowClass), "info", "info " & rowClass)
        html.AppendLine("<div class='" & className & "'><span class='label'>" & H(labelText) & "</span><span class='value'>" & H(DefaultText(valueText)) & "</span></div>")
    End Sub

    ''' <summary>
    ''' Amounts always get the num class for tabular digits. Formatting follows FormatAmount's
    ''' currency precision.
    ''' </summary>
    Private Shared Sub AppendAmountLine(html As StringBuilder, labelText As String, value As Decimal, Optional rowClass As String = "")
        Dim className = If(String.IsNullOrWhiteSpace(rowClass), "amount", "amount " & rowClass)
        html.AppendLine("<div class='" & className & "'><span class='label'>" & H(labelText) & "</span><span class='value num'>" & H(FormatAmount(value)) & "</span></div>")
    End Sub

    ''' <summary>
    ''' Quantity lines use the info class, not amount, so they share info styling and always show
    ''' three decimals.
    ''' </summary>
    Private Shared Sub AppendQtyLine(html As StringBuilder, labelText As String, value As Decimal)
        html.AppendLine("<div class='info'><span class='label'>" & H(labelText) & "</span><span class='value num'>" & H(FormatQty(value)) & "</span></div>")
    End Sub

    Private Shared Sub AppendTh(html As StringBuilder, value As String)
        html.Append("<th>").Append(H(value)).AppendLine("</th>")
    End Sub

    ''' <summary>
    ''' The optional class name is encoded as well, and any blank or Nothing value becomes "-" so no
    ''' cell is left empty.
    ''' </summary>
    Private Shared Sub AppendTd(html As StringBuilder, value As String, Optional className As String = "")
        If String.IsNullOrWhiteSpace(className) Then
            html.Append("<td>").Append(H(DefaultText(value))).AppendLine("</td>")
        Else
            html.Append("<td class='").Append(H(className)).Append("'>").Append(H(DefaultText(value))).AppendLine("</td>")
        End If
    End Sub

    ''' <summary>
    ''' Right-aligned amount cell: A4 CSS right-aligns td.num and stops it wrapping.
    ''' </summary>
    Private Shared Sub AppendTdAmount(html As StringBuilder, value As Decimal)
        AppendTd(html, FormatAmount(value), "num")
    End Sub

    Private Shared Sub AppendTdQty(html As StringBuilder, value As Decimal)
        AppendTd(html, FormatQty(value), "num")
    End Sub

    ''' <summary>
    ''' Missing ends are labelled, not left blank. With both dates empty the result is "Date range:
    ''' All history - No end date". Dates use the invariant yyyy-MM-dd format.
    ''' </summary>
    Private Shared Function DateRangeText(fromDate As Date?, toDate As Date?) As String
        Dim fromText = If(fromDate.HasValue, fromDate.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), "All history")
        Dim toText = If(toDate.HasValue, toDate.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), "No end date")
        Return "Date range: " & fromText & " - " & toText
    End Function

    ''' <summary>
    ''' With no end date only the start is returned, and that may be empty too. For example, 2 to
    ''' blank gives "2", not "2 - ".
    ''' </summary>
    Private Shared Function PeriodText(row As DataRow) As String
        Dim fromDate = DateText(row, "rent_period_from")
        Dim toDate = DateText(row, "rent_period_to")
        If String.IsNullOrWhiteSpace(toDate) Then Return fromDate
        Return fromDate & " - " & toDate
    End Function

    ''' <summary>
    ''' Without a POS bill number the charge shows "Pending". Otherwise the branch and invoice date
    ''' are added only when present, for example bill B1 and branch 01 with no date gives "B1 / 01".
    ''' </summary>
    Private Shared Function BillText(row As DataRow) As String
        Dim billNo = TextValue(row, "pos_bill_no")
        If String.IsNullOrWhiteSpace(billNo) Then Return "Pending"
        Dim branchCode = TextValue(row, "pos_branch_code")
        Dim invoiceDate = DateText(row, "invoice_date")
        Dim result = billNo
        If Not String.IsNullOrWhiteSpace(branchCode) Then result &= " / " & branchCode
        If Not String.IsNullOrWhiteSpace(invoiceDate) Then result &= " / " & invoiceDate
        Return result
    End Function

    ''' <summary>
    ''' A receipt number with a count above one gets the count appended, so "R-1" with receipt_count
    ''' 3 becomes "R-1 (3)". A blank number returns empty whatever the count.
    ''' </summary>
    Private Shared Function ReceiptText(row As DataRow) As String
        Dim receiptNo = TextValue(row, "last_receipt_no")
        Dim count As Integer = IntValue(row, "receipt_count")
        If String.IsNullOrWhiteSpace(receiptNo) Then Return ""
        If count > 1 Then Return receiptNo & " (" & count.ToString(CultureInfo.InvariantCulture) & ")"
        Return receiptNo
    End Function

    ''' <summary>
    ''' With more than one contract the count is appended, and a blank number shows "-" so a blank
    ''' contract with count 2 reads "- (2)". Otherwise the raw number is returned, possibly empty,
    ''' and callers turn empty into "-".
    ''' </summary>
    Private Shared Function ContractText(row As DataRow) As String
        Dim contractNo = TextValue(row, "contract_no")
        Dim count As Integer = IntValue(row, "contract_count")
        If count > 1 Then Return DefaultText(contractNo) & " (" & count.ToString(CultureInfo.InvariantCulture) & ")"
        Return contractNo
    End Function

    ''' <summary>
    ''' Charges is the row count, with cancelled rows and any status outside the five named ones. So
    ''' the five status counts can add up to less than Charges.
    ''' </summary>
    Private Shared Function StatusSummary(rows As DataTable) As String
        If rows Is Nothing OrElse rows.Rows.Count = 0 Then Return "Charges 0"
        Return "Charges " & rows.Rows.Count.ToString(CultureInfo.InvariantCulture) &
            " | Paid " & CountStatus(rows, "PAID").ToString(CultureInfo.InvariantCulture) &
            " | Partial " & CountStatus(rows, "PARTIAL").ToString(CultureInfo.InvariantCulture) &
            " | Unpaid " & CountStatus(rows, "UNPAID").ToString(CultureInfo.InvariantCulture) &
            " | Pending " & CountStatus(rows, "PENDING").ToString(CultureInfo.InvariantCulture) &
            " | Cancelled " & CountStatus(rows, "CANCELLED").ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads pre-counted columns. Each missing column shows 0.
    ''' </summary>
    Private Shared Function StatusCountsText(row As DataRow) As String
        Return "Paid " & IntValue(row, "paid_count").ToString(CultureInfo.InvariantCulture) &
            " | Partial " & IntValue(row, "partial_count").ToString(CultureInfo.InvariantCulture) &
            " | Unpaid " & IntValue(row, "unpaid_count").ToString(CultureInfo.InvariantCulture) &
            " | Pending " & IntValue(row, "pending_count").ToString(CultureInfo.InvariantCulture) &
            " | Cancelled " & IntValue(row, "cancelled_count").ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Case-insensitive exact match on the trimmed payment_status. A Nothing table gives zero.
    ''' </summary>
    Private Shared Function CountStatus(rows As DataTable, statusText As String) As Integer
        Dim count As Integer = 0
        If rows Is Nothing Then Return count
        For Each row As DataRow In rows.Rows
            If String.Equals(TextValue(row, "payment_status"), statusText, StringComparison.OrdinalIgnoreCase) Then count += 1
        Next
        Return count
    End Function

    Private Shared Function IsCancelled(row As DataRow) As Boolean
        Return String.Equals(TextValue(row, "payment_status"), "CANCELLED", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Trims both parts and joins them with " - " only when both are present. One blank part
    ''' returns the other, and both blank return an empty string.
    ''' </summary>
    Private Shared Function JoinCodeName(codeText As String, nameText As String) As String
        codeText = If(codeText, String.Empty).Trim()
        nameText = If(nameText, String.Empty).Trim()
        If codeText = "" Then Return nameText
        If nameText = "" Then Return codeText
        Return codeText & " - " & nameText
    End Function

    ''' <summary>
    ''' Whitespace-only counts as empty, so the second value is returned. The second value itself is
    ''' returned unchanged, even if blank.
    ''' </summary>
    Private Shared Function FirstNonEmpty(firstValue As String, secondValue As String) As String
        If Not String.IsNullOrWhiteSpace(firstValue) Then Return firstValue
        Return secondValue
    End Function

    ''' <summary>
    ''' The single place where blank text becomes "-". Non-blank text is trimmed.
    ''' </summary>
    Private Shared Function DefaultText(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "-"
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Every piece of data and label text in the output passes through here. Nothing becomes an
    ''' empty string, and other objects are converted to string before HTML encoding.
    ''' </summary>
    Private Shared Function H(value As Object) As String
        If value Is Nothing Then Return String.Empty
        Return WebUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Returns an empty string for a missing row, a missing column or DBNull, so optional columns
    ''' never throw. Values are trimmed, so status matching ignores surrounding spaces.
    ''' </summary>
    Private Shared Function TextValue(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Converts the cell to a DateTime and keeps only the date part, in invariant yyyy-MM-dd form,
    ''' so any time of day is dropped.
    ''' </summary>
    Private Shared Function DateText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return String.Empty
        Return Convert.ToDateTime(row(columnName)).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Missing or DBNull values count as zero, so totals simply skip them. Present values go
    ''' through Convert.ToDecimal.
    ''' </summary>
    Private Shared Function DecimalValue(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return 0D
        Return Convert.ToDecimal(row(columnName))
    End Function

    ''' <summary>
    ''' Missing or DBNull values give zero, so absent count columns display as 0.
    ''' </summary>
    Private Shared Function IntValue(row As DataRow, columnName As String) As Integer
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return 0
        Return Convert.ToInt32(row(columnName))
    End Function

    ''' <summary>
    ''' Uses three decimals unless reading Default_Currency_Decimal succeeds. Its value is clamped
    ''' to 0 through 6, so 8 becomes 6 and -1 becomes 0. With 3 decimals, 1234.5 formats as
    ''' "1,234.500" using the invariant group separator.
    ''' </summary>
    Private Shared Function FormatAmount(value As Decimal) As String
        Dim decimals = 3
        Try
            ' Any exception while reading the setting is swallowed and the default of three
            ' decimals is kept.
            decimals = Math.Max(0, Math.Min(6, Default_Currency_Decimal))
        Catch
        End Try
        Return value.ToString("N" & decimals.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Quantities always show three decimals with invariant grouping, for example 12 becomes
    ''' "12.000" and 1500.25 becomes "1,500.250".
    ''' </summary>
    Private Shared Function FormatQty(value As Decimal) As String
        Return value.ToString("N3", CultureInfo.InvariantCulture)
    End Function
End Class
