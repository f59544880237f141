' Builds the list of a customer's outstanding documents for a receipt voucher: open invoices,
' sales returns, credit notes, debit notes and unpaid point-of-sale credit bills.
' load_customer_document sends five SELECTs as one batch sharing the @cust_code parameter, lets
' the adapter fill one table per result set, and folds them all into the first table with a
' Boolean Select column added. How invoice payments are counted depends on Code.Business_type. On
' any error it shows the message and returns Nothing, so callers must check for that.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Text
Imports GreenTechConnections.mycon

Public Class cls_receipt_voucher

    ''' <summary>
    ''' Every result set returns the same column names in the same order (doc_type, doc_ref,
    ''' branch_code, doc_date, term, Due_date, Local_Amt, tran_amt, Paid, Balance_Due, Pay), which
    ''' the merge below depends on.
    ''' </summary>
    Public Function load_customer_document(custcode As String) As DataSet
        Dim dst_doc As New DataSet
        Try
            Using cn = Code.GetConnection(60)
                Dim sql As New StringBuilder
                Dim cmd As New SqlCommand
                cmd.Connection = cn

                ' For business types 8 and 2, an invoice's paid amount is the sum of its
                ' cl_sales_invoice_payment rows outside the 'Credit' payment class and
                ' payment_acc_ref is not checked; otherwise it is the sum of receipt voucher lines
                ' with status P or null collected against it, and only invoices whose
                ' payment_acc_ref is null or '0' are listed.
                If Code.Business_type = 8 OrElse Code.Business_type = 2 Then
                    sql.AppendLine("SELECT doc_type, doc_ref, branch_code, doc_date, ")
                    ' Due_date is SQL Server's base date from CONVERT(DATETIME, 0), Balance_Due is
                    ' 0.0 and Pay is a zero decimal with Code.Default_Currency_Decimal places; the
                    ' query sets these to constants only.
                    sql.AppendLine("(SELECT dayys FROM nl_PayTerm WHERE code = term_code) AS term, CONVERT(DATETIME, 0) AS Due_date,")
                    ' Amounts are taken in local currency as base_amt * rate, and an invoice is
                    ' kept only while that exceeds what has been paid: 200 at rate 1.5 gives 300,
                    ' receipts of 120 leave 180, so it is listed.
                    sql.AppendLine("(base_amt * rate) AS Local_Amt, (base_amt * rate) AS tran_amt,")
                    sql.AppendLine("(SELECT ISNULL(SUM(cl_sales_invoice_payment.amount), 0) FROM cl_sales_invoice_payment ")
                    sql.AppendLine(" WHERE doc_ref = so_IN_header.doc_ref AND payment_class NOT IN ('Credit')) AS Paid,")
                    sql.AppendLine("0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                    sql.AppendLine("FROM so_IN_header")
                    sql.AppendLine("WHERE doc_type = 'IN' AND ISNULL(status, 'O') = 'P'")
                    sql.AppendLine("AND ((base_amt * rate) - ISNULL((SELECT ISNULL(SUM(cl_sales_invoice_payment.amount), 0) FROM cl_sales_invoice_payment ")
                    sql.AppendLine(" WHERE doc_ref = so_IN_header.doc_ref AND payment_class NOT IN ('Credit')), 0)) > 0")
                    sql.AppendLine("AND cust_code = @cust_code ORDER BY doc_date;")
                Else
                    sql.AppendLine("SELECT doc_type, doc_ref, branch_code, doc_date,")
                    sql.AppendLine("(SELECT dayys FROM nl_PayTerm WHERE code = term_code) AS term, CONVERT(DATETIME, 0) AS Due_date,")
                    sql.AppendLine("(base_amt * rate) AS Local_Amt, (base_amt * rate) AS tran_amt,")
                    sql.AppendLine("(SELECT ISNULL(SUM(acc_receipt_voucher_details.amount), 0) FROM acc_receipt_voucher_details")
                    sql.AppendLine(" WHERE collect_from_doc_ref = so_IN_header.doc_ref AND ISNULL(status, 'P') = 'P') AS Paid,")
                    sql.AppendLine("0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                    sql.AppendLine("FROM so_IN_header")
                    sql.AppendLine("WHERE doc_type = 'IN' AND ISNULL(status, 'O') = 'P'")
                    sql.AppendLine("AND ((base_amt * rate) - ISNULL((SELECT SUM(acc_receipt_voucher_details.amount) FROM acc_receipt_voucher_details")
                    sql.AppendLine(" WHERE collect_from_doc_ref = so_IN_header.doc_ref AND ISNULL(status, 'P') = 'P'), 0)) > 0")
                    sql.AppendLine("AND ISNULL(payment_acc_ref, '0') = '0'")
                    sql.AppendLine("AND cust_code = @cust_code ORDER BY doc_date;")


                End If


                ' Sales returns and credit notes flip the sign with * -1 and are kept while amount
                ' minus receipts is below zero: a return of 100 at rate 1 gives -100, and with
                ' nothing collected -100 < 0 keeps it listed.
                sql.AppendLine("SELECT 'SR' AS doc_type, doc_ref, branch_code, doc_date,")
                sql.AppendLine("(SELECT dayys FROM nl_PayTerm WHERE code = term_code) AS term, CONVERT(DATETIME, 0) AS Due_date,")
                sql.AppendLine("(base_amt * rate * -1) AS Local_Amt, (base_amt * rate * -1) AS tran_amt,")
                sql.AppendLine("(SELECT ISNULL(SUM(acc_receipt_voucher_details.amount), 0) FROM acc_receipt_voucher_details")
                sql.AppendLine(" INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref")
                sql.AppendLine(" WHERE ISNULL(acc_receipt_voucher_header.status, 'P') = 'P' AND collect_from_doc_ref = so_IN_header.doc_ref) AS Paid,")
                sql.AppendLine("0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                sql.AppendLine("FROM so_IN_header")
                sql.AppendLine("WHERE doc_type = 'SR' AND ISNULL(status, 'O') = 'P'")
                sql.AppendLine("AND ((base_amt * rate * -1) - ISNULL((SELECT SUM(acc_receipt_voucher_details.amount) FROM acc_receipt_voucher_details")
                sql.AppendLine(" WHERE collect_from_doc_ref = so_IN_header.doc_ref AND ISNULL(status, 'P') = 'P'), 0)) < 0")
                sql.AppendLine("AND ISNULL(payment_acc_ref, '0') = '0'")
                sql.AppendLine("AND cust_code = @cust_code ORDER BY doc_date;")

                'cn
                sql.AppendLine("SELECT 'CN' AS doc_type, doc_ref, branch_code, doc_date,")
                sql.AppendLine("(SELECT dayys FROM nl_PayTerm WHERE code = term_code) AS term, CONVERT(DATETIME, 0) AS Due_date,")
                sql.AppendLine("(base_amt * rate * -1) AS Local_Amt, (base_amt * rate * -1) AS tran_amt,")
                sql.AppendLine("(SELECT ISNULL(SUM(acc_receipt_voucher_details.amount), 0) FROM acc_receipt_voucher_details")
                sql.AppendLine(" INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref")
                sql.AppendLine(" WHERE ISNULL(acc_receipt_voucher_header.status, 'P') = 'P' AND collect_from_doc_ref = so_IN_header.doc_ref) AS Paid,")
                sql.AppendLine("0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                sql.AppendLine("FROM so_IN_header")
                sql.AppendLine("WHERE doc_type = 'CN' AND ISNULL(status, 'O') = 'P'")
                sql.AppendLine("AND ((base_amt * rate * -1) - ISNULL((SELECT SUM(acc_receipt_voucher_details.amount) FROM acc_receipt_voucher_details")
                sql.AppendLine(" WHERE collect_from_doc_ref = so_IN_header.doc_ref AND ISNULL(status, 'P') = 'P'), 0)) < 0")
                sql.AppendLine("AND ISNULL(payment_acc_ref, '0') = '0'")
                sql.AppendLine("AND cust_code = @cust_code ORDER BY doc_date;")

                'dn
                sql.AppendLine("SELECT 'DN' AS doc_type, doc_ref, branch_code, doc_date,")
                sql.AppendLine("(SELECT dayys FROM nl_PayTerm WHERE code = term_code) AS term, CONVERT(DATETIME, 0) AS Due_date,")
                sql.AppendLine("(base_amt * rate) AS Local_Amt, (base_amt * rate) AS tran_amt,")
                sql.AppendLine("(SELECT ISNULL(SUM(acc_receipt_voucher_details.amount), 0) FROM acc_receipt_voucher_details")
                sql.AppendLine(" INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref")
                sql.AppendLine(" WHERE ISNULL(acc_receipt_voucher_header.status, 'P') = 'P' AND collect_from_doc_ref = so_IN_header.doc_ref) AS Paid,")
                sql.AppendLine("0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                sql.AppendLine("FROM so_IN_header")
                sql.AppendLine("WHERE doc_type = 'DN' AND ISNULL(status, 'O') = 'P'")
                sql.AppendLine("AND ((base_amt * rate) - ISNULL((SELECT SUM(acc_receipt_voucher_details.amount) FROM acc_receipt_voucher_details")
                sql.AppendLine(" WHERE collect_from_doc_ref = so_IN_header.doc_ref AND ISNULL(status, 'P') = 'P'), 0)) > 0")
                sql.AppendLine("AND ISNULL(payment_acc_ref, '0') = '0'")
                sql.AppendLine("AND cust_code = @cust_code ORDER BY doc_date;")

                ' POS credit bills are summed per customer, bill, sales date and branch from
                ' pos_bill_payment rows with PAYMODETYPE 'O', no PAYTYPE, and either the 'CUS'
                ' mode or a payment method whose pay_type is CUSTOMER; wrapping the grouped query
                ' lets the outer WHERE compare the aggregated Local_Amt with Paid.
                sql.AppendLine("SELECT * FROM (")
                sql.AppendLine("    SELECT 'BILL' AS doc_type, CONVERT(VARCHAR(50), p.bill_no) AS doc_ref, p.branch_code, p.sales_date AS doc_date,")
                ' Term comes from the customer master's Payterm and falls back to 0 when either
                ' lookup finds nothing.
                sql.AppendLine("    ISNULL((SELECT TOP 1 dayys FROM nl_PayTerm WHERE code = (SELECT TOP 1 Payterm FROM cust_master WHERE code = p.card_no)), 0) AS term,")
                sql.AppendLine("    CONVERT(DATETIME, 0) AS Due_date,")
                sql.AppendLine("    SUM(ISNULL(p.PAYMENTGIVEN, 0)) AS Local_Amt, SUM(ISNULL(p.PAYMENTGIVEN, 0)) AS tran_amt,")
                ' Collections are matched on bill_no compared as varchar on both sides, together
                ' with branch and customer.
                sql.AppendLine("    ISNULL((SELECT SUM(ctd.amt) FROM CUST_TRAN_DETAILS ctd")
                sql.AppendLine("            WHERE CONVERT(VARCHAR(50), ctd.bill_no) = CONVERT(VARCHAR(50), p.bill_no)")
                sql.AppendLine("              AND ctd.branch_code = p.branch_code")
                sql.AppendLine("              AND ctd.cust_code = @cust_code), 0) AS Paid,")
                sql.AppendLine("    0.0 AS Balance_Due, CONVERT(DECIMAL(18," & Code.Default_Currency_Decimal & "), 0) AS Pay")
                sql.AppendLine("    FROM pos_bill_payment p")
                sql.AppendLine("    LEFT JOIN payment_method pm ON pm.code = p.PAYMODE")
                sql.AppendLine("    WHERE p.PAYMODETYPE = 'O'")
                sql.AppendLine("      AND ISNULL(p.PAYTYPE, '') = ''")
                sql.AppendLine("      AND p.card_no = @cust_code")
                sql.AppendLine("      AND (p.PAYMODE = 'CUS' OR UPPER(ISNULL(pm.pay_type, '')) = 'CUSTOMER')")
                sql.AppendLine("    GROUP BY p.card_no, p.bill_no, p.sales_date, p.branch_code")
                sql.AppendLine(") AS pos_credit")
                sql.AppendLine("WHERE (Local_Amt - ISNULL(Paid, 0)) > 0 ORDER BY doc_date;")

                cmd.CommandText = sql.ToString
                cmd.Parameters.AddWithValue("@cust_code", custcode)
                Using da As New SqlDataAdapter(cmd)
                    ' Filling the batch under the name "inv" yields tables inv, inv1, inv2 and
                    ' onward, one per SELECT in the order written above.
                    da.Fill(dst_doc, "inv")
                End Using
                ' Rows of each later table are appended to table 0, because without a primary key
                ' Merge adds rows instead of matching them; the extra tables stay in the DataSet.
                For i = 1 To dst_doc.Tables.Count - 1
                    dst_doc.Tables(0).Merge(dst_doc.Tables(i), True)
                Next
                ' Select is added after the merge so only the combined table has it, and its
                ' values start as DBNull, not False.
                dst_doc.Tables(0).Columns.Add("Select", GetType(Boolean))
                ' AcceptChanges marks every row Unchanged, so later edits such as ticking Select
                ' are the only changes the DataSet reports.
                dst_doc.AcceptChanges()
            End Using
            Return dst_doc
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function


End Class
