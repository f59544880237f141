''' <summary>
''' Lets the user pick a sale with status 'P' to return, either a single line or the whole invoice.
''' Find_Bill searches by bill number or barcode and loads three result sets into dst_bill:
''' top-level sale lines, sub lines and pos_kids_tran rows. It binds the first set to DataGridView1
''' with sold, returned and remaining quantities. Each grid selection change applies the return
''' rules, which cover point-system payment, nothing left to return and promotions on the invoice,
''' and updates the two return buttons and lbl_alert. The return buttons repeat those checks, set
''' the public Mode to "one" or "all" and close with DialogResult.OK. Every database method shares
''' cn and reopens it through Code.GetConnection when it is missing or not open.
''' </summary>
Public Class frm_select_bill_for_return
    ''' <summary>
    ''' Set to "one" by the return-selected button or "all" by the return-all button just before the
    ''' dialog closes with OK; it stays unset on cancel.
    ''' </summary>
    Public Mode As String
    ''' <summary>
    ''' Replaced by a new DataSet on every Find_Bill call. After a successful fill it holds the
    ''' tables "bill" (top-level lines), "bill1" (sub lines) and "kids".
    ''' </summary>
    Public dst_bill As New DataSet
    ''' <summary>
    ''' Window handle of the Cash_Main form used for reprinting. Zero or less means no form is
    ''' linked, and the reprint button then does nothing.
    ''' </summary>
    Public frmpos As Integer
    Private Function DbColumnExists(ByVal con As SqlClient.SqlConnection, ByVal tableName As String, ByVal columnName As String) As Boolean
        If con Is Nothing Then Return False
        ' OBJECT_ID yields NULL for an unknown table, so no sys.columns row matches and the query
        ' returns 0. The result is therefore always 0 or 1, never NULL.
        Using cmd As New SqlClient.SqlCommand("SELECT CASE WHEN EXISTS (SELECT 1 FROM sys.columns WHERE object_id = OBJECT_ID(@table_name) AND name = @column_name) THEN 1 ELSE 0 END;", con)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    Private Function GetPromotionDocRefSelect() As String
        ' Reopens the shared connection itself because it can be called before Find_Bill has
        ' opened it.
        If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then cn = Code.GetConnection(60)
        ' Picks between the real promotion_doc_ref column and an empty string. This lets the same
        ' SELECT text run on databases with or without that column, and both branches give the
        ' same varchar(50) type.
        If DbColumnExists(cn, "dbo.Transactions", "promotion_doc_ref") Then
            Return "CONVERT(varchar(50), ISNULL(Transactions.promotion_doc_ref, ''))"
        End If
        Return "CONVERT(varchar(50), '')"
    End Function

    Private Function GetReturnedQtySelect() As String
        ' Correlated subquery that must be embedded in a query whose FROM has an unaliased
        ' Transactions table; the aliases keep the inner tables apart from that outer one. It sums
        ' the absolute Qty of every line on return bills linked to this sale line through
        ' pos_return_bill, matching bill, branch and tranid, and counts only return bills with
        ' status 'P'. For example, two linked return lines of -1 and -2 give 3. With no links,
        ' ISNULL turns the empty sum into 0.
        Return "CONVERT(decimal(18, 3), ISNULL((SELECT SUM(ABS(ISNULL(ReturnTransactions.Qty, 0))) " &
               "FROM dbo.pos_return_bill ReturnLinks " &
               "INNER JOIN dbo.Transactions ReturnTransactions " &
               "ON ReturnTransactions.bill_no = ReturnLinks.bill_no " &
               "AND ReturnTransactions.tranid = ReturnLinks.tranid " &
               "AND ReturnTransactions.branch_code = ReturnLinks.branch_code " &
               "INNER JOIN dbo.Bill_Mast ReturnBills " &
               "ON ReturnBills.Bill_no = ReturnTransactions.bill_no " &
               "AND ReturnBills.branch_code = ReturnTransactions.branch_code " &
               "WHERE ReturnLinks.return_from_bill = Transactions.bill_no " &
               "AND ReturnLinks.from_branch_code = Transactions.branch_code " &
               "AND ReturnLinks.from_tranid = Transactions.tranid " &
               "AND ISNULL(ReturnBills.status, '') = 'P'), 0))"
    End Function

    Private Function GetInvoicePromotionSelect(ByVal hasPromotionDocRef As Boolean) As String
        ' Without the promotion_doc_ref column no line can be flagged, so the promotion rules in
        ' the selection handler and both buttons never block.
        If Not hasPromotionDocRef Then Return "CONVERT(bit, 0)"
        ' The flag is per invoice rather than per line: when any 'SA' line of the same bill and
        ' branch has a non-empty promotion_doc_ref, every line of that invoice gets 1.
        Return "CONVERT(bit, CASE WHEN EXISTS (SELECT 1 FROM dbo.Transactions PromotionTransactions " &
               "WHERE PromotionTransactions.bill_no = Transactions.bill_no " &
               "AND PromotionTransactions.branch_code = Transactions.branch_code " &
               "AND PromotionTransactions.tran_type = 'SA' " &
               "AND ISNULL(PromotionTransactions.promotion_doc_ref, '') <> '') THEN 1 ELSE 0 END)"
    End Function

    Private Function IsBillNumber(ByVal text As String) As Boolean
        Dim billNo As Integer
        ' Only whole numbers within Integer range pass. Empty text, "12a" or a value above
        ' 2147483647 return False, and the bill filter is then dropped.
        Return Integer.TryParse(text, billNo)
    End Function

    Public Sub Find_Bill(ByVal md As String)
        dst_bill = New DataSet
        Try
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then cn = Code.GetConnection(60)
            ' Checked separately here because GetInvoicePromotionSelect needs the flag itself,
            ' while GetPromotionDocRefSelect runs its own check.
            Dim hasPromotionDocRef As Boolean = DbColumnExists(cn, "dbo.Transactions", "promotion_doc_ref")
            Dim promotionDocRefSelect As String = GetPromotionDocRefSelect()
            Dim returnedQtySelect As String = GetReturnedQtySelect()
            Dim invoicePromotionSelect As String = GetInvoicePromotionSelect(hasPromotionDocRef)
            ' First statement: top-level sale lines. The nested RIGHT OUTER JOINs keep every line
            ' that has a matching item and bill header even when the customer or loyalty row is
            ' missing; those columns then come back NULL. return_from joins the first link row as
            ' "bill|branch|tranid". The batch_ref subquery must match at most one
            ' sc_batch_item_trans row, or SQL Server raises a SqlException that the Catch shows.
            Dim Sql_Text As String = "SELECT (SELECT TOP(1) CAST(return_from_bill AS varchar) + '|' + CAST(from_branch_code AS varchar) + '|' + CAST(tranid AS varchar) FROM pos_return_bill WHERE pos_return_bill.return_from_bill = Transactions.bill_no AND pos_return_bill.from_branch_code = Transactions.branch_code AND pos_return_bill.from_tranid = Transactions.tranid) AS return_from, " &
                                     returnedQtySelect & " AS returned_qty, " &
                                     invoicePromotionSelect & " AS invoice_has_promotion, Transactions.bill_no, " &
                                     "CONVERT(int, 0) AS sn, Transactions.item_code, Transactions.Barcode, Transactions.Unit_Name, Transactions.Unit_Price, " &
                                     "Transactions.Qty, Transactions.Unit, " &
                                     "CONVERT(decimal(18, 3), ISNULL(Transactions.amt_disc, 0)) AS discount, Transactions.Tran_Type, Transactions.tranid, " &
                                     "Transactions.serial, Transactions.sales_rep, " &
                                     "CONVERT(nvarchar(MAX), Transactions.sales_man_name) AS sales_man, Transactions.rep_perc, Transactions.sub_tranid, Transactions.factor, Transactions.vat_amt, " &
                                     "CONVERT(decimal(18,3), 0) AS factor_price, Transactions.Net_Price, " &
                                     "CONVERT(image, NULL) AS img, Transactions.Cost, Transactions.comision_amt, " &
                                     promotionDocRefSelect & " AS promotion_doc_ref, " &
                                     "CONVERT(decimal(18,3), 0) AS total_price, " &
                                     "SC_MAST.open_price, SC_MAST.Stock_type AS item_type, Bill_Mast.Disc_amt, Bill_Mast.Cust_Id, " &
                                     "cust_master.NAME, cust_master.ADDRESS, cust_master.TEL, cust_master.MOBILE, cust_master.EMAIL, " &
                                     "cust_master.fax, cust_master.cust_points, cust_master.crlimit, " &
                                     "loyalty_master.disc_amt AS auto_discount, (SELECT batch_ref FROM sc_batch_item_trans WHERE sc_batch_item_trans.tranid = Transactions.tranid AND Transactions.bill_no = sc_batch_item_trans.doc_ref AND doc_type = 'PN') AS batch_ref, " &
                                     "ISNULL(SC_MAST.leasing, 0) AS leasing, Transactions.branch_code, Transactions.taxHeaderID, Transactions.taxPercentage, Transactions.taxList, Transactions.taxValues, Transactions.vatCategory " &
                                     "FROM loyalty_master RIGHT OUTER JOIN cust_master ON loyalty_master.loyalty_code = cust_master.loyality " &
                                     "RIGHT OUTER JOIN Transactions INNER JOIN SC_MAST ON Transactions.item_code = SC_MAST.code " &
                                     "INNER JOIN Bill_Mast ON Transactions.bill_no = Bill_Mast.Bill_no AND Transactions.branch_code = Bill_Mast.branch_code ON cust_master.CODE = Bill_Mast.Cust_Id "
            Select Case md
                Case "bill"
                    ' A bill number that is not a whole number drops the bill filter, which lists
                    ' every paid top-level sale line of the branch.
                    If IsBillNumber(TextBox1.Text) Then
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) = 0 AND Transactions.bill_no = @source_bill_no"
                    Else
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) = 0"
                    End If
                Case "barcode"
                    If Not String.IsNullOrWhiteSpace(txt_barcode.Text) Then
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) = 0 AND Transactions.barcode = @source_barcode"
                    Else
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) = 0"
                    End If
            End Select
            ' Appended after whichever WHERE the mode chose, so status 'P' and the current branch
            ' apply in all four cases. @branch_code is shared by all three statements in the
            ' batch.
            Sql_Text = Sql_Text & " AND ISNULL(Bill_Mast.status, '') = 'P' AND Bill_Mast.branch_code = @branch_code;"
            ' Second statement: the same columns without return_from, returned_qty,
            ' invoice_has_promotion and batch_ref, restricted to sub lines (sub_tranid above 0).
            ' It becomes the table "bill1".
            Sql_Text = Sql_Text & "SELECT Transactions.bill_no, CONVERT(int, 0) AS sn, Transactions.item_code, Transactions.Barcode, " &
                                  "Transactions.Unit_Name, Transactions.Unit_Price, Transactions.Qty, Transactions.Unit, " &
                                  "                          CONVERT(decimal(18, 3), ISNULL(Transactions.amt_disc, 0)) AS discount, " &
                                  "Transactions.Tran_Type, Transactions.tranid, Transactions.serial, " &
                                  "Transactions.sales_rep, " &
                                  "                          CONVERT(nvarchar(MAX), Transactions.sales_man_name) AS sales_man, Transactions.rep_perc, " &
                                  "Transactions.sub_tranid, Transactions.factor, Transactions.vat_amt, " &
                                  "CONVERT(decimal(18,                           3), 0) AS factor_price, Transactions.Net_Price," &
                                  " CONVERT(image, NULL) AS img, Transactions.Cost, " &
                                  "Transactions.comision_amt, " & promotionDocRefSelect & " AS promotion_doc_ref, CONVERT(decimal(18,                           3), 0) AS total_price, " &
                                  " SC_MAST.open_price," &
                                  " SC_MAST.Stock_type AS item_type, Bill_Mast.Disc_amt, Bill_Mast.Cust_Id, cust_master.NAME, " &
                                  "                          cust_master.ADDRESS, cust_master.TEL, cust_master.MOBILE, " &
                                  "cust_master.EMAIL, cust_master.fax, cust_master.cust_points, cust_master.crlimit, " &
                                  "                         loyalty_master.disc_amt AS auto_discount ,Transactions.branch_code,transactions.taxHeaderID,transactions.taxPercentage,transactions.taxList,transactions.taxValues,transactions.vatCategory " &
                                  "FROM            loyalty_master RIGHT OUTER JOIN                          cust_master ON " &
                                  "loyalty_master.loyalty_code = cust_master.loyality RIGHT OUTER JOIN                          Transactions INNER " &
                                  "JOIN                          SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN                           Bill_Mast ON " &
                                  "Transactions.bill_no = Bill_Mast.Bill_no AND Transactions.branch_code = Bill_Mast.branch_code ON cust_master.CODE" &
                                  " = Bill_Mast.Cust_Id    "

            Select Case md
                Case "bill"
                    If IsBillNumber(TextBox1.Text) Then
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) > 0 AND Transactions.bill_no = @source_bill_no"
                    Else
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) > 0"
                    End If
                Case "barcode"
                    If Not String.IsNullOrWhiteSpace(txt_barcode.Text) Then
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) > 0 AND Transactions.barcode = @source_barcode"
                    Else
                        Sql_Text = Sql_Text & " WHERE Transactions.tran_type = 'SA' AND ISNULL(Transactions.sub_tranid, 0) > 0"
                    End If
            End Select
            Sql_Text = Sql_Text & " AND ISNULL(Bill_Mast.status, '') = 'P' AND Bill_Mast.branch_code = @branch_code;"

            ' Third statement; it becomes "kids" below. With no valid bill number, @kids_bill_no
            ' is -1.
            Sql_Text = Sql_Text & "SELECT * FROM pos_kids_tran WHERE bill_no = @kids_bill_no AND branch_code = @branch_code;"

            ' The three statements run as one batch with one parameter set, so every parameter
            ' referenced in any statement must be added below.
            Dim cmd As New SqlClient.SqlCommand(Sql_Text, cn)
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Branch_Code
            ' The kids statement references @kids_bill_no in every mode, so this parameter is
            ' always added. A bill box that is not a whole number sends -1.
            cmd.Parameters.Add("@kids_bill_no", SqlDbType.Int).Value = If(IsBillNumber(TextBox1.Text), CInt(TextBox1.Text), -1)
            ' Added exactly when the bill-mode SQL references it, because both decisions use the
            ' same IsBillNumber test on TextBox1.
            If IsBillNumber(TextBox1.Text) Then cmd.Parameters.Add("@source_bill_no", SqlDbType.Int).Value = CInt(TextBox1.Text)
            ' Uses the same whitespace test as the barcode WHERE, so the parameter exists whenever
            ' that clause does. The value is trimmed before it is sent.
            If Not String.IsNullOrWhiteSpace(txt_barcode.Text) Then cmd.Parameters.Add("@source_barcode", SqlDbType.VarChar, 100).Value = txt_barcode.Text.Trim()
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' The adapter names successive result sets "bill", "bill1", "bill2", which is why the
            ' third table is renamed by index.
            da.Fill(dst_bill, "bill")
            dst_bill.Tables(2).TableName = "kids"
            If Not dst_bill.Tables("bill").Columns.Contains("remaining_qty") Then
                dst_bill.Tables("bill").Columns.Add("remaining_qty", GetType(Decimal))
            End If
            ' remaining_qty is computed in memory from absolute values and floored at zero. Sold 5
            ' with returned 2 gives 3; sold -5 with returned 6 gives max(0, -1) = 0.
            For Each r As DataRow In dst_bill.Tables("bill").Rows
                Dim qty As Decimal = Math.Abs(Convert.ToDecimal(IsNull(r("Qty"), 0)))
                Dim returnedQty As Decimal = Math.Abs(Convert.ToDecimal(IsNull(r("returned_qty"), 0)))
                r("remaining_qty") = Math.Max(0D, qty - returnedQty)
            Next
            DataGridView1.DataSource = dst_bill
            DataGridView1.DataMember = "bill"
            ' Hides every bound column, then shows a fixed set. Each name listed must be a column
            ' of the first result set or of remaining_qty.
            For Each Dgv As DataGridViewColumn In DataGridView1.Columns
                Dgv.Visible = False
            Next
            DataGridView1.Columns("bill_no").Visible = True
            DataGridView1.Columns("branch_code").Visible = True
            DataGridView1.Columns("Unit_Name").Visible = True
            DataGridView1.Columns("Unit_Price").Visible = True
            DataGridView1.Columns("Qty").Visible = True
            DataGridView1.Columns("returned_qty").Visible = True
            DataGridView1.Columns("remaining_qty").Visible = True
            DataGridView1.Columns("discount").Visible = True
            DataGridView1.Columns("Net_Price").Visible = True
            DataGridView1.Columns("Qty").HeaderText = "Sold Qty"
            DataGridView1.Columns("returned_qty").HeaderText = "Returned Qty"
            DataGridView1.Columns("remaining_qty").HeaderText = "Remaining Qty"
            cmd.Dispose()
        Catch myerror As SqlClient.SqlException
            ' Only SqlException is caught here; other exceptions reach the caller.
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then cn.Close()
        End Try
        ' Runs after both success and a caught SQL error, so the connection is closed once the
        ' grid is bound. Later database calls reopen it.
        If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then cn.Close()
    End Sub
    Public Function Get_Point_System(ByVal bill_no As Integer, ByVal branch_code As String) As Boolean
        Try
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then cn = Code.GetConnection(60)
            ' Counts payments on the bill whose paymode is a payment_method assigned to
            ' 'L_Customer'. One such payment is enough to return True.
            Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM pos_bill_payment WHERE paymode IN (SELECT code FROM payment_method WHERE assign_to IN ('L_Customer')) AND bill_no = @bill_no AND branch_code = @branch_code;", cn)
                cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = bill_no
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branch_code
                Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
            End Using
        Catch Ex As Exception
            MsgBox(Ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' On any failure the message is shown and False is returned, so the selection handler
            ' carries on with its other checks as if the bill were not point-paid.
            Return False
        End Try
    End Function

    Private Function SelectedReturnRow() As DataGridViewRow
        If DataGridView1.SelectedRows.Count = 0 Then Return Nothing
        Return DataGridView1.SelectedRows(0)
    End Function

    Private Function CellDecimal(ByVal row As DataGridViewRow, ByVal columnName As String) As Decimal
        ' A missing row or column gives 0. IsNull is given 0 as the fallback for the cell value. A
        ' row that is unlinked or already gone makes remaining_qty read as 0, which the callers
        ' treat as fully returned.
        If row Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then Return 0D
        Return Convert.ToDecimal(IsNull(row.Cells(columnName).Value, 0))
    End Function

    Private Function CellBoolean(ByVal row As DataGridViewRow, ByVal columnName As String) As Boolean
        If row Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then Return False
        Return Convert.ToBoolean(IsNull(row.Cells(columnName).Value, False))
    End Function

    ''' <summary>
    ''' Collects the grid rows of the same invoice as the given row, the given row included, by
    ''' comparing bill_no and branch_code as text. Only rows currently loaded count, so after a
    ''' barcode search these are just the lines carrying that barcode.
    ''' </summary>
    Private Function InvoiceRows(ByVal selectedRow As DataGridViewRow) As List(Of DataGridViewRow)
        Dim rows As New List(Of DataGridViewRow)()
        If selectedRow Is Nothing Then Return rows
        Dim billNo As String = IsNull(selectedRow.Cells("bill_no").Value, "").ToString()
        Dim branchCode As String = IsNull(selectedRow.Cells("branch_code").Value, "").ToString()
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The placeholder row for new entries has no data and is skipped.
            If row.IsNewRow Then Continue For
            If IsNull(row.Cells("bill_no").Value, "").ToString() = billNo AndAlso
               IsNull(row.Cells("branch_code").Value, "").ToString() = branchCode Then rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' The alert stays visible until the next selection change hides it.
    ''' </summary>
    Private Sub ShowReturnAlert(ByVal message As String)
        lbl_alert.Text = message
        lbl_alert.Visible = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If frmpos > 0 Then
            If DataGridView1.SelectedRows.Count > 0 Then
                ' frmpos is turned back into the Cash_Main form it identifies. The selected bill
                ' number is passed to Print_Reprint with 1 and False.
                Dim f As Cash_Main = Control.FromHandle(frmpos)
                f.Print_Reprint(DataGridView1.SelectedRows(0).Cells("bill_no").Value, 1, False)
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_return_selected.Click
        Dim selectedRow = SelectedReturnRow()
        If selectedRow Is Nothing Then Return
        ' Repeats the selection handler's checks at click time, so the dialog cannot close on a
        ' line with nothing left to return or on a promoted invoice.
        If CellDecimal(selectedRow, "remaining_qty") <= 0 Then
            ShowReturnAlert("The selected item has already been fully returned.")
            Return
        End If
        If CellBoolean(selectedRow, "invoice_has_promotion") Then
            ShowReturnAlert("This invoice contains a promotion. Return the full invoice instead.")
            Return
        End If
        Mode = "one"
        ' Setting DialogResult closes a modally shown form; Mode records which kind of return was
        ' chosen.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Typing a bill number clears the barcode box, and typing a barcode clears the bill box in
        ' turn. So at most one search key is non-empty, which is what btn_find relies on to pick
        ' the mode.
        If TextBox1.Text <> "" Then txt_barcode.Text = ""
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_return_all.Click
        Dim selectedRow = SelectedReturnRow()
        If selectedRow Is Nothing Then Return
        ' A barcode search may show only some lines of the invoice. The whole invoice is reloaded
        ' by its bill number so that the checks below see every line.
        Dim billNumber As Integer = Convert.ToInt32(selectedRow.Cells("bill_no").Value)
        TextBox1.Text = billNumber.ToString()
        txt_barcode.Clear()
        Find_Bill("bill")
        ' The reload rebinds the grid, so the old row object no longer belongs to it and the
        ' selection is read again.
        selectedRow = SelectedReturnRow()
        If selectedRow Is Nothing Then Return
        Dim billRows = InvoiceRows(selectedRow)
        ' Fails only when every line has a remaining_qty of 0. For example, lines with remaining 0
        ' and 2 still allow a full return.
        If Not billRows.Any(Function(row) CellDecimal(row, "remaining_qty") > 0) Then
            ShowReturnAlert("This invoice has already been fully returned.")
            Return
        End If
        ' A promoted invoice with any previous return on any line is blocked. The button is
        ' disabled as well so that it cannot be retried for this selection.
        If CellBoolean(selectedRow, "invoice_has_promotion") AndAlso
           billRows.Any(Function(row) CellDecimal(row, "returned_qty") > 0) Then
            ShowReturnAlert("This promoted invoice has previous returns and cannot be partially completed. Review the original return bill.")
            btn_return_all.Enabled = False
            Return
        End If
        Mode = "all"
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txt_barcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_barcode.TextChanged
        If txt_barcode.Text <> "" Then TextBox1.Text = ""
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
    ''' <summary>
    ''' Shared by every database method here. Each one reopens it when it is Nothing or not open,
    ''' and Find_Bill closes it when it finishes.
    ''' </summary>
    Public Property cn As SqlClient.SqlConnection

    Private Sub frm_select_bill_for_return_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cn = Code.GetConnection(60)
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        Dim selectedRow = SelectedReturnRow()
        ' Both buttons are disabled and the alert hidden first, so nothing from the previous row
        ' carries over when a rule returns early.
        btn_return_all.Enabled = False
        btn_return_selected.Enabled = False
        lbl_alert.Visible = False
        If selectedRow Is Nothing Then Return
        ' Queries the database on every selection change. A point-paid invoice keeps both buttons
        ' disabled.
        If Get_Point_System(Convert.ToInt32(selectedRow.Cells("bill_no").Value), selectedRow.Cells("branch_code").Value.ToString()) = True Then
            ShowReturnAlert("This invoice was paid by the point system and cannot be returned here.")
            Return
        End If

        Dim billRows = InvoiceRows(selectedRow)
        Dim selectedRemainingQty = CellDecimal(selectedRow, "remaining_qty")
        Dim hasPromotion = CellBoolean(selectedRow, "invoice_has_promotion")
        ' A single-line return needs remaining quantity on this line and no promotion on the
        ' invoice. A full return needs remaining quantity on any loaded line of the invoice.
        btn_return_selected.Enabled = selectedRemainingQty > 0 AndAlso Not hasPromotion
        btn_return_all.Enabled = billRows.Any(Function(row) CellDecimal(row, "remaining_qty") > 0)
        If selectedRemainingQty <= 0 Then
            ShowReturnAlert("The selected item has already been fully returned.")
        ElseIf hasPromotion Then
            ' For example, on a promoted invoice where one line already had 1 returned, the full
            ' return is also disabled, so neither button works.
            If billRows.Any(Function(row) CellDecimal(row, "returned_qty") > 0) Then
                btn_return_all.Enabled = False
                ShowReturnAlert("This promoted invoice has previous returns. Review the original return bill before making another return.")
            Else
                ShowReturnAlert("This invoice contains a promotion. Only a full-invoice return is allowed.")
            End If
        End If
    End Sub

    Private Sub btn_items_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_items.Click
        Try
            supp_code = ""
            Dim FRM As New Items_HelpBarcode(False, Nothing, False)
            FRM.Exactly_Value = False
            FRM.POSMode = True
            FRM.Salesable = True
            FRM.Find_Item_Master = False
            FRM.SelectedFilter.Change_Price_List = False
            If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Setting the barcode clears TextBox1 through its TextChanged handler, so the
                ' barcode search runs with no bill number.
                txt_barcode.Text = FRM.DataGridView1.SelectedRows(0).Cells("bar_code").Value
                Find_Bill("barcode")
            End If
        Catch myerror As Exception
            MsgBox(myerror.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find.Click
        ' Mode follows whichever box holds text; an empty barcode falls back to the bill search.
        If txt_barcode.Text <> "" Then
            Find_Bill("barcode")
        Else
            Find_Bill("bill")
        End If
    End Sub

    Private Sub frm_select_bill_for_return_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter runs the same search as btn_find.
                Button1_Click_1(sender, New System.EventArgs())
        End Select
    End Sub
End Class
