' Exports the non-cancelled sales lines for a date range to a file the user chooses. The button
' takes two dates from pop_date_period. export_sales then asks for a save path, runs one query
' that joins bill headers to their transaction lines, and hands the resulting table and path to
' frm_export_item_master. The success message appears only if that form returns OK, and any
' exception ends the export with an error box.
Imports System.Data.SqlClient
Public Class frm_export
    ''' <summary>
    ''' The caller's Date values are turned into strings on the call. CDate parses them back, and
    ''' GlobalDatedFromat formats them again for the query parameters.
    ''' </summary>
    Public Sub export_sales(fromdate As String, todate As String)
        Try
            Dim save As New SaveFileDialog
            save.Filter = "|*.xls"
            ' Cancelling the save dialog skips the query entirely.
            If save.ShowDialog = Global.System.Windows.Forms.DialogResult.OK Then
                Dim strsql As String

                ' Each result row is one transaction line, so the bill-level columns repeat on
                ' every line of a bill, including the payment totals; summing them across rows
                ' counts a bill once per line. amt adds Amt and Disc_amt with nulls as 0, so Amt
                ' 90 and Disc_amt 10 give 100. cash sums PAYMODETYPE 'C' payments, excluding the
                ' listed pay types. creditcard and creditamt sum 'O' payments whose
                ' payment_method.pay_type is CREDIT CARD or Customer. cheques is always 0. Each
                ' sum is NULL when a bill has no matching payment.
                strsql = "SELECT        Bill_Mast.loc_code, Bill_Mast.Shift_Id, Bill_Mast.sales_date, Bill_Mast.Bill_no, Bill_Mast.stampdatetime, Transactions.Barcode, " +
                            "Transactions.Unit_Name, Transactions.Qty,  Transactions.Unit, Transactions.Unit_Price, Transactions.Net_Price, Transactions.amt_disc, ISNULL(Bill_Mast.Amt, 0) + ISNULL(Bill_Mast.Disc_amt, 0) AS amt, Bill_Mast.Disc_amt, Bill_Mast.Net_Amt, " +
                            " (SELECT        SUM(PAYMENTGIVEN) AS Expr1 " +
                            " FROM   pos_bill_payment  " +
                            " WHERE        (BILL_NO = Bill_Mast.Bill_no) AND (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (PAYMODETYPE = 'C') AND (ISNULL(PAYTYPE, '') NOT IN ('Collect Credit Customer', 'Cash In', 'Cash Out', 'PGRN'))) AS cash," &
                            "(SELECT  SUM(pos_bill_payment_4.PAYMENTGIVEN) AS Expr1 " +
                            "                               FROM  pos_bill_payment AS pos_bill_payment_4 INNER JOIN " +
                            "  payment_method ON pos_bill_payment_4.PAYMODE = payment_method.Code " +
                            "                               WHERE   (pos_bill_payment_4.PAYMODETYPE = 'O') AND (payment_method.pay_type = 'CREDIT CARD') AND (pos_bill_payment_4.BILL_NO = Bill_Mast.Bill_no) AND                " +
                            "                (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y')) AS creditcard," +
                            "(SELECT        SUM(pos_bill_payment_3.PAYMENTGIVEN) AS Expr1 " +
                            "                               FROM            pos_bill_payment AS pos_bill_payment_3 INNER JOIN " +
                            "payment_method AS payment_method_3 ON pos_bill_payment_3.PAYMODE = payment_method_3.Code " +
                            "                               WHERE        (pos_bill_payment_3.PAYMODETYPE = 'O') AND (payment_method_3.pay_type = 'Customer') AND (pos_bill_payment_3.BILL_NO = Bill_Mast.Bill_no) AND (ISNULL(Bill_Mast.Cancled, 'N')  " +
                            "                                                          <> 'Y')) AS creditamt, 0 AS cheques, " +
                            "(SELECT        pos_bill_payment_2.card_no " +
                            "                               FROM            pos_bill_payment AS pos_bill_payment_2 INNER JOIN " +
                            "                                                         payment_method AS payment_method_2 ON pos_bill_payment_2.PAYMODE = payment_method_2.Code " +
                            "                               WHERE        (pos_bill_payment_2.PAYMODETYPE = 'O') AND (payment_method_2.pay_type = 'Customer') AND (pos_bill_payment_2.BILL_NO = Bill_Mast.Bill_no) AND (ISNULL(Bill_Mast.Cancled, 'N')" +
                            "<> 'Y')) AS CustomerCode, " +
                            "                             (SELECT        NAME " +
                            "                               FROM            cust_master " +
                            "                               WHERE        (CODE = " +
                            "                                                             (SELECT        pos_bill_payment_1.card_no " +
                            "                                                                FROM            pos_bill_payment AS pos_bill_payment_1 INNER JOIN " +
                            "                                                                                         payment_method AS payment_method_1 ON pos_bill_payment_1.PAYMODE = payment_method_1.Code " +
                            "                                                                WHERE        (pos_bill_payment_1.PAYMODETYPE = 'O') AND (payment_method_1.pay_type = 'Customer') AND (pos_bill_payment_1.BILL_NO = Bill_Mast.Bill_no) AND  " +
                            "                                                                                          (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y')))) AS CustomerName FROM            Bill_Mast INNER JOIN " +
                            "                         Transactions ON Bill_Mast.Bill_no = Transactions.bill_no WHERE        (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') and (Bill_Mast.sales_date between convert(datetime,@fromdate) and convert(datetime,@todate))  "

                ' The same Customer payment's card_no supplies CustomerCode, and cust_master maps
                ' that code to CustomerName.
                Dim cn As SqlConnection = GetConnection(60)
                Dim com As New SqlCommand(strsql, cn)
                com.CommandType = CommandType.Text
                ' Both dates go in as formatted strings, and convert(datetime, ...) turns them
                ' into dates on the server. BETWEEN includes both ends.
                com.Parameters.AddWithValue("@fromdate", Format(CDate(fromdate), GlobalDatedFromat))
                com.Parameters.AddWithValue("@todate", Format(CDate(todate), GlobalDatedFromat))
                Dim ds As New DataSet
                Dim adapter As New SqlDataAdapter(com)
                ' The table is named shift_sales but is read back by index, so it must stay the
                ' first table in the DataSet.
                adapter.Fill(ds, "shift_sales")
                Dim frmsales As New PrisaVex.frm_export_item_master
                ' frm_export_item_master receives the table and the chosen path; its dialog result
                ' alone decides whether success is reported.
                frmsales.dst_items = ds.Tables(0)
                frmsales.filepath = save.FileName
                If frmsales.ShowDialog = Global.System.Windows.Forms.DialogResult.OK Then
                    MsgBox("Export process completed successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_export_shift_sales_Click(sender As Object, e As EventArgs) Handles btn_export_shift_sales.Click
        Dim frm As New PrisaVex.pop_date_period
        If frm.ShowDialog = Global.System.Windows.Forms.DialogResult.OK Then
            ' The export runs only when the date dialog returns OK, and the first picker is passed
            ' as the start of the range.
            Call export_sales(frm.DateTimePicker1.Value, frm.DateTimePicker2.Value)
        End If
    End Sub
End Class
