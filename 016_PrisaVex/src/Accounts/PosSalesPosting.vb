' Posts point-of-sale takings to the ledger as one double-entry transaction per shift, either for
' a single shift or for every shift found in a date range. PostCore checks the arguments and loads
' the POS terminal's account references. LoadAggregatedTotals then merges four grouped queries
' into one ShiftTotal per shift id. Inside one SQL transaction, each shift gets a savepoint and
' its previously posted transaction is deleted; BuildHeader and BuildLines fill a DoubleEntery,
' Update_Tran saves it, and the new tran_ref is written back to Shift_Master. Lines carry signed
' amounts, positive for debits and negative for credits, as their descriptions mark.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports SolviLorEventViewer

Namespace Accounts
    Public NotInheritable Class PosSalesPosting

        ''' <summary>
        ''' Every member is Shared, and this private constructor keeps the class from being
        ''' instantiated.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' Posts one shift; both dates stay empty, so every query filters on the shift id alone.
        ''' </summary>
        Public Shared Function PostSalesByShift(shiftId As Integer) As Boolean
            Return PostCore(New Integer?(shiftId), New DateTime?(), New DateTime?())
        End Function
        ''' <summary>
        ''' Each query passes only the date part of both arguments, and BETWEEN includes both ends,
        ''' so giving the same date twice covers that one day.
        ''' </summary>
        Public Shared Function PostSalesByDateRange(fromDate As Date, toDate As Date) As Boolean
            Return PostCore(New Integer?, New Date?(fromDate), New Date?(toDate))
        End Function
        ''' <summary>
        ''' Returns False on a missing filter, a closed connection, no matching POS accounts or any
        ''' exception. Returns True when there is nothing to post or once the batch commits.
        ''' </summary>
        Private Shared Function PostCore(shiftId As Integer?, fromDate As Date?, toDate As Date?) As Boolean
            ' A shift id alone is enough; without one, both dates are needed, otherwise the caller
            ' is warned and no query runs.
            If Not shiftId.HasValue AndAlso (Not fromDate.HasValue OrElse Not toDate.HasValue) Then
                MsgBox("PostSalesToAccounting requires shiftId or date range.", Nothing, Nothing, MsgBoxStyle.Exclamation)
                Return False
            End If
            Try
                ' The returned connection must already be open; anything else ends the post with
                ' False before any query runs.
                Using con As SqlConnection = GetConnection(60)
                    If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False

                    ' In shift mode this is the shift's own account set. In range mode it is
                    ' whichever matching shift the server returns first, and it serves as the
                    ' fallback below. Nothing found means no shift matches the filter, so the post
                    ' fails.
                    Dim pos = LoadPosAccounts(con, shiftId, fromDate, toDate)
                    If pos Is Nothing Then Return False

                    Dim totals = LoadAggregatedTotals(con, shiftId, fromDate, toDate)
                    ' No receipt, sales or inventory rows means there is nothing to post, which
                    ' still counts as success.
                    If totals Is Nothing OrElse totals.Count = 0 Then Return True

                    ' Accounts are read per shift, since shifts in a date range may come from
                    ' different POS terminals. A single shift already has its own in pos.
                    Dim posByShift As New Dictionary(Of Integer, PosAccounts)
                    For Each st In totals.Values
                        ' If a shift's own lookup finds nothing, the range-level set stands in, so
                        ' BuildLines always receives a non-null PosAccounts.
                        posByShift(st.ShiftId) = If(shiftId.HasValue, pos, If(LoadPosAccounts(con, st.ShiftId, Nothing, Nothing), pos))
                    Next

                    ' All shifts share this one transaction, so the commit publishes the whole
                    ' batch at once and an exception undoes every shift.
                    Using tx = con.BeginTransaction()
                        Try
                            For Each t In totals.Values
                                Dim header As New DoubleEntery
                                ' BuildHeader must run first, because it creates the empty
                                ' Enteries list that BuildLines adds to.
                                BuildHeader(header, t)
                                BuildLines(header, t, posByShift(t.ShiftId))

                                ' The savepoint marks the state before this shift's delete. The
                                ' name is reused on every pass, and a rollback by name returns to
                                ' the latest savepoint of that name, which is this shift's.
                                tx.Save("PostShift")
                                ' The old transaction goes before the new one is saved, so posting
                                ' a shift again replaces its ledger entry instead of adding a
                                ' second one.
                                DeleteOldTranIfAny(t.ShiftId, con, tx)
                                ' Success needs both a True result and a positive tran_ref on the
                                ' header, which BuildHeader set to 0. Only then is the new
                                ' reference stored on the shift.
                                If Transactions.Update_Tran(header, con, tx, frm_double_entery_tran.EnteryMode.NormalEntery) AndAlso header.tran_ref > 0 Then
                                    UpdateShiftTranRef(t.ShiftId, header.tran_ref, con, tx)
                                Else
                                    ' A failed shift is reported and logged, and the loop goes on
                                    ' to the next shift. The commit below still runs for
                                    ' everything done so far; this shift's delete is undone first.
                                    tx.Rollback("PostShift")
                                    MsgBox("Update_Tran failed for shift " & t.ShiftId, Nothing, Nothing, MsgBoxStyle.Information)
                                    SolviLorEvent.Message("Update_Tran failed for shift " & t.ShiftId, EventLogEntryType.Error, "Max Accounts")
                                End If
                            Next
                            ' Reached after every shift, including those rolled back to their
                            ' savepoint, so the method returns True even when some shifts were
                            ' only reported.
                            tx.Commit()
                            Return True
                        Catch ex As Exception
                            ' The inner Try swallows a failure of the rollback itself. Throw then
                            ' passes the original exception to the outer handler, which shows it
                            ' and returns False.
                            Try : tx.Rollback() : Catch : End Try
                            Throw
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                MsgBox("PostSalesToAccounting failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Deletes the acc_trans_master row whose tran_ref the shift last stored in accountTranRef;
        ''' a null or non-positive reference deletes nothing. UPDLOCK holds the shift row until the
        ''' transaction ends, so another posting of the same shift waits here.
        ''' </summary>
        Private Shared Sub DeleteOldTranIfAny(shiftId As Integer, cn As SqlConnection, trn As SqlTransaction)
            Using del As New SqlCommand()
                del.Connection = cn
                del.Transaction = trn
                ' A timeout of 0 lets the command wait with no limit; every command in this class
                ' uses the same setting.
                del.CommandTimeout = 0
                del.CommandText =
                    "DECLARE @oldRef INT;" & vbCrLf &
                    " SELECT @oldRef = accountTranRef" & vbCrLf &
                    "   FROM Shift_Master WITH (UPDLOCK, ROWLOCK)" & vbCrLf &
                    "  WHERE shiftid = @shiftid;" & vbCrLf & vbCrLf &
                    " IF @oldRef IS NOT NULL AND @oldRef > 0" & vbCrLf &
                    " BEGIN" & vbCrLf &
                    "     DELETE FROM acc_trans_master WHERE tran_ref = @oldRef;" & vbCrLf &
                    " END"
                del.Parameters.AddWithValue("@shiftid", shiftId)
                del.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Stores the reference that DeleteOldTranIfAny reads the next time this shift is posted.
        ''' PostCore calls it only after Update_Tran succeeds.
        ''' </summary>
        Private Shared Sub UpdateShiftTranRef(shiftId As Integer, tranRef As Integer, cn As SqlConnection, trn As SqlTransaction)
            Using upd As New SqlCommand("UPDATE Shift_Master SET accountTranRef=@tranRef WHERE shiftid=@shiftid", cn, trn)
                upd.CommandTimeout = 0
                upd.Parameters.AddWithValue("@tranRef", tranRef)
                upd.Parameters.AddWithValue("@shiftid", shiftId)
                upd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Account references of the shift's POS terminal. A null column arrives as an empty string
        ''' through Convert.ToString, and BuildLines then leaves out every line that would use it.
        ''' </summary>
        Private Class PosAccounts
            Public Property SalesAccRef As String
            Public Property SalesVatAccRef As String
            Public Property SalesReturnAccRef As String
            Public Property CostOfGoodsAccRef As String
        End Class
        ''' <summary>
        ''' Running totals for one shift. The receipt and inventory dictionaries compare keys
        ''' ignoring case, so account references that differ only in case add into one entry.
        ''' BranchCode, PosId and SalesDate are set only when the shift first appears in a receipt
        ''' query; a shift seen only in the sales or inventory query keeps their defaults.
        ''' </summary>
        Private Class ShiftTotal
            Public Property ShiftId As Integer
            Public Property BranchCode As String
            Public Property PosId As Integer
            Public Property SalesDate As DateTime
            Public Property CashReceipts As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
            Public Property OtherReceipts As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
            Public Property InventoryByAcc As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

            Public Property SalesAmount As Decimal
            Public Property VatAmount As Decimal
            Public Property SalesReturnAmount As Decimal
            Public Property VatReturnAmount As Decimal
            Public Property CostOfGoods As Decimal
            Public Property DiscountAmount As Decimal

        End Class
        ''' <summary>
        ''' Returns Nothing when no shift matches the filter; otherwise it returns the four
        ''' references from the first row read.
        ''' </summary>
        Private Shared Function LoadPosAccounts(con As SqlConnection, shiftId As Integer?, fromDate As Date?, toDate As Date?) As PosAccounts
            Dim acc As PosAccounts = Nothing
            Using cmd As New SqlCommand With {.Connection = con, .CommandTimeout = 0}
                ' TOP 1 has no ORDER BY. In date range mode, the row only shows that some shift
                ' matches; PostCore loads each shift's accounts by shift id.
                Dim sql = "SELECT TOP 1" & vbCrLf &
                    "        pm.sales_acc_ref," & vbCrLf &
                    "        pm.pos_vat_acc_ref," & vbCrLf &
                    "        pm.sales_return_acc_ref," & vbCrLf &
                    "        pm.cos_acc_ref" & vbCrLf &
                    " FROM Shift_Master sm WITH (NOLOCK)" & vbCrLf &
                    " INNER JOIN posmaster pm WITH (NOLOCK) ON pm.pos_id = sm.pos_id" & vbCrLf &
                    " WHERE 1=1"
                If shiftId.HasValue Then
                    sql &= " AND sm.shiftid = @shiftid"
                    cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
                Else
                    sql &= " AND sm.shift_date BETWEEN @from_date AND @to_date"
                    cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                    cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
                End If
                cmd.CommandText = sql
                Using rd = cmd.ExecuteReader()
                    If rd.Read() Then
                        acc = New PosAccounts With {
                            .SalesAccRef = Convert.ToString(rd("sales_acc_ref")),
                            .SalesVatAccRef = Convert.ToString(rd("pos_vat_acc_ref")),
                            .SalesReturnAccRef = Convert.ToString(rd("sales_return_acc_ref")),
                            .CostOfGoodsAccRef = Convert.ToString(rd("cos_acc_ref"))
                        }
                    End If
                End Using
            End Using
            Return acc
        End Function
        ''' <summary>
        ''' Runs four queries one after another on the shared connection, each reader closing before
        ''' the next command executes, and merges their rows into one ShiftTotal per shift id. A
        ''' shift enters the result if any query returns a row for it, so a shift may have receipts
        ''' but no sales, or the reverse.
        ''' </summary>
        Private Shared Function LoadAggregatedTotals(con As SqlConnection, shiftId As Integer?, fromDate As Date?, toDate As Date?) As Dictionary(Of Integer, ShiftTotal)
            Dim result As New Dictionary(Of Integer, ShiftTotal)

            ' CASH receipts
            Using cashCmd As New SqlCommand With {.Connection = con, .CommandTimeout = 0}
                ' Cash receipts are payment rows with PAYMODETYPE 'C'. A null mode becomes an
                ' empty string and so matches neither this query nor the 'O' query. Rows with a
                ' PAYTYPE or without an account are left out.
                Dim cashSql = "SELECT" & vbCrLf &
                    "    p.shift_id," & vbCrLf &
                    "    p.branch_code," & vbCrLf &
                    "    p.bill_pos_id," & vbCrLf &
                    "    p.sales_date," & vbCrLf &
                    "    p.acc_ref," & vbCrLf &
                    "    SUM(p.PAYMENTGIVEN) AS Amount" & vbCrLf &
                    "FROM pos_bill_payment p WITH (NOLOCK)" & vbCrLf &
                    "WHERE p.PAYTYPE IS NULL" & vbCrLf &
                    "  AND p.acc_ref IS NOT NULL" & vbCrLf &
                    "  AND ISNULL(p.PAYMODETYPE,'') = 'C' "

                If shiftId.HasValue Then
                    cashSql &= " AND p.shift_id = @shiftid "
                    cashCmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
                Else
                    cashSql &= " AND p.sales_date BETWEEN @from_date AND @to_date "
                    cashCmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                    cashCmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
                End If

                ' Grouping also by branch, terminal and date means one shift can return several
                ' rows for the same account, for example one per sales date; the loop below adds
                ' them together.
                cashSql &= " GROUP BY p.shift_id, p.branch_code, p.bill_pos_id, p.sales_date, p.acc_ref "

                cashCmd.CommandText = cashSql

                Using rd = cashCmd.ExecuteReader()
                    While rd.Read()
                        Dim sid = Convert.ToInt32(rd("shift_id"))
                        Dim t As ShiftTotal = Nothing
                        ' The first row seen for a shift sets its branch, terminal and date; later
                        ' rows of the same shift only add amounts.
                        If Not result.TryGetValue(sid, t) Then
                            t = New ShiftTotal With {
                            .ShiftId = sid,
                            .BranchCode = Convert.ToString(rd("branch_code")),
                            .PosId = Convert.ToInt32(rd("bill_pos_id")),
                            .SalesDate = Convert.ToDateTime(rd("sales_date"))
                        }
                            result.Add(sid, t)
                        End If

                        Dim accRef = Convert.ToString(rd("acc_ref"))
                        Dim amt = If(IsDBNull(rd("Amount")), 0D, Convert.ToDecimal(rd("Amount")))

                        ' Rows of 70 and 40 for the same cash account in one shift end as a single
                        ' entry of 110.
                        If t.CashReceipts.ContainsKey(accRef) Then
                            t.CashReceipts(accRef) += amt
                        Else
                            t.CashReceipts(accRef) = amt
                        End If
                    End While
                End Using

            End Using

            ' OTHER receipts
            Using otherCmd As New SqlCommand With {.Connection = con, .CommandTimeout = 0}
                ' Same shape as the cash query but for PAYMODETYPE 'O', filling OtherReceipts; a
                ' shift first met here takes its branch, terminal and date from this row.
                Dim otherSql = "SELECT" & vbCrLf &
                    "    p.shift_id," & vbCrLf &
                    "    p.branch_code," & vbCrLf &
                    "    p.bill_pos_id," & vbCrLf &
                    "    p.sales_date," & vbCrLf &
                    "    p.acc_ref," & vbCrLf &
                    "    SUM(p.PAYMENTGIVEN) AS Amount" & vbCrLf &
                    "FROM pos_bill_payment p WITH (NOLOCK)" & vbCrLf &
                    "WHERE p.PAYTYPE IS NULL" & vbCrLf &
                    "  AND p.acc_ref IS NOT NULL" & vbCrLf &
                    "  AND ISNULL(p.PAYMODETYPE,'') = 'O' "

                If shiftId.HasValue Then
                    otherSql &= " AND p.shift_id = @shiftid "
                    otherCmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
                Else
                    otherSql &= " AND p.sales_date BETWEEN @from_date AND @to_date "
                    otherCmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                    otherCmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
                End If

                otherSql &= " GROUP BY p.shift_id, p.branch_code, p.bill_pos_id, p.sales_date, p.acc_ref "

                otherCmd.CommandText = otherSql

                Using rd = otherCmd.ExecuteReader()
                    While rd.Read()
                        Dim sid = Convert.ToInt32(rd("shift_id"))
                        Dim t As ShiftTotal = Nothing
                        If Not result.TryGetValue(sid, t) Then
                            t = New ShiftTotal With {
                            .ShiftId = sid,
                            .BranchCode = Convert.ToString(rd("branch_code")),
                            .PosId = Convert.ToInt32(rd("bill_pos_id")),
                            .SalesDate = Convert.ToDateTime(rd("sales_date"))
                        }
                            result.Add(sid, t)
                        End If

                        Dim accRef = Convert.ToString(rd("acc_ref"))
                        Dim amt = If(IsDBNull(rd("Amount")), 0D, Convert.ToDecimal(rd("Amount")))

                        If t.OtherReceipts.ContainsKey(accRef) Then
                            t.OtherReceipts(accRef) += amt
                        Else
                            t.OtherReceipts(accRef) = amt
                        End If
                    End While
                End Using

            End Using

            ' Sales / VAT / Cost
            Using salesCmd As New SqlCommand With {.Connection = con, .CommandTimeout = 0}
                ' payAgg sums each bill's payments per shift and branch, and the sign of that sum
                ' decides whether the bill counts as a sale or a return. A bill paid 110 with
                ' Net_Amt 110 and vat_amt 10 adds 100 to SalesAmount and 10 to VatAmount. A bill
                ' whose payments sum to -55, with Net_Amt -55 and vat_amt -5, adds 50 to
                ' SalesReturnAmount, 5 to VatReturnAmount and -bill_cost to CostOfGoods. A bill
                ' whose payments cancel to 0 adds nothing.
                Dim salesSql = ";WITH payAgg AS (" & vbCrLf &
                    "    SELECT" & vbCrLf &
                    "        p.shift_id," & vbCrLf &
                    "        p.branch_code," & vbCrLf &
                    "        p.BILL_NO," & vbCrLf &
                    "        SUM(p.PAYMENTGIVEN) AS TotalGiven" & vbCrLf &
                    "    FROM pos_bill_payment p" & vbCrLf &
                    "    WHERE p.PAYMENTGIVEN <> 0" & vbCrLf &
                    "      AND p.PAYTYPE IS NULL" & vbCrLf &
                    "    GROUP BY p.shift_id, p.branch_code, p.BILL_NO" & vbCrLf &
                    ")" & vbCrLf &
                    "SELECT" & vbCrLf &
                    "    pa.shift_id," & vbCrLf &
                    "    SUM(CASE WHEN pa.TotalGiven > 0 THEN (b.Net_Amt - ISNULL(b.vat_amt,0)) ELSE 0 END) AS SalesAmount," & vbCrLf &
                    "    SUM(CASE WHEN pa.TotalGiven > 0 THEN ISNULL(b.vat_amt,0) ELSE 0 END) AS VatAmount," & vbCrLf &
                    "    SUM(CASE WHEN pa.TotalGiven < 0 THEN (ABS(b.Net_Amt)-ABS(ISNULL(b.vat_amt,0))) ELSE 0 END) AS SalesReturnAmount," & vbCrLf &
                    "    SUM(CASE WHEN pa.TotalGiven < 0 THEN ABS(ISNULL(b.vat_amt,0)) ELSE 0 END) AS VatReturnAmount," & vbCrLf &
                    "    SUM(CASE WHEN pa.TotalGiven > 0 THEN ISNULL(b.Disc_amt,0) ELSE 0 END) AS DiscountAmount," & vbCrLf &
                    "    SUM(CASE " & vbCrLf &
                    "            WHEN pa.TotalGiven > 0 THEN b.bill_cost" & vbCrLf &
                    "            WHEN pa.TotalGiven < 0 THEN -b.bill_cost" & vbCrLf &
                    "            ELSE 0" & vbCrLf &
                    "        END) AS CostOfGoods" & vbCrLf &
                    "FROM payAgg pa" & vbCrLf &
                    "INNER JOIN Bill_Mast b" & vbCrLf &
                    "       ON pa.BILL_NO     = b.bill_no" & vbCrLf &
                    "      AND pa.branch_code = b.branch_code" & vbCrLf

                If shiftId.HasValue Then
                    ' In shift mode the filter is on the payment's shift. In range mode it is on
                    ' the bill's sales date, and every shift id those bills carry comes back.
                    salesSql &= " WHERE pa.shift_id = @shiftid"
                    salesCmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
                Else
                    salesSql &= " WHERE b.sales_date BETWEEN @from_date AND @to_date"
                    salesCmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                    salesCmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
                End If

                salesSql &= " GROUP BY pa.shift_id"

                salesCmd.CommandText = salesSql

                Using rd = salesCmd.ExecuteReader()
                    While rd.Read()
                        Dim sid = Convert.ToInt32(rd("shift_id"))
                        Dim t As ShiftTotal = Nothing
                        ' A shift with sales but no receipt rows is created with only its id, so
                        ' its SalesDate stays at the default that BuildHeader later replaces.
                        If Not result.TryGetValue(sid, t) Then
                            t = New ShiftTotal With {.ShiftId = sid}
                            result.Add(sid, t)
                        End If

                        ' Assigns instead of adding, since grouping by shift alone yields one row
                        ' per shift.
                        t.SalesAmount = If(IsDBNull(rd("SalesAmount")), 0D, Convert.ToDecimal(rd("SalesAmount")))
                        t.VatAmount = If(IsDBNull(rd("VatAmount")), 0D, Convert.ToDecimal(rd("VatAmount")))
                        t.SalesReturnAmount = If(IsDBNull(rd("SalesReturnAmount")), 0D, Convert.ToDecimal(rd("SalesReturnAmount")))
                        t.VatReturnAmount = If(IsDBNull(rd("VatReturnAmount")), 0D, Convert.ToDecimal(rd("VatReturnAmount")))
                        t.CostOfGoods = If(IsDBNull(rd("CostOfGoods")), 0D, Convert.ToDecimal(rd("CostOfGoods")))
                        t.DiscountAmount = If(IsDBNull(rd("DiscountAmount")), 0D, Convert.ToDecimal(rd("DiscountAmount")))
                    End While
                End Using

            End Using

            ' Inventory by account
            Using invCmd As New SqlCommand With {.Connection = con, .CommandTimeout = 0}
                ' As in the sales query, the cost sign follows the bill's summed PAYMENTGIVEN, and
                ' each bill counts once per shift. The inventory account comes from the sc.acc_ref
                ' of the bill's location in SC_LOC.
                Dim invSql = ";WITH payAgg AS (" & vbCrLf &
                    "    SELECT" & vbCrLf &
                    "        p.shift_id," & vbCrLf &
                    "        p.branch_code," & vbCrLf &
                    "        p.BILL_NO," & vbCrLf &
                    "        SUM(p.PAYMENTGIVEN) AS TotalGiven" & vbCrLf &
                    "    FROM pos_bill_payment p WITH (NOLOCK)" & vbCrLf &
                    "    WHERE p.PAYMENTGIVEN <> 0" & vbCrLf &
                    "      AND p.PAYTYPE IS NULL" & vbCrLf &
                    "    GROUP BY p.shift_id, p.branch_code, p.BILL_NO" & vbCrLf &
                    ")" & vbCrLf &
                    "SELECT" & vbCrLf &
                    "    pa.shift_id," & vbCrLf &
                    "    sc.acc_ref AS InventoryAccRef," & vbCrLf &
                    "    SUM(CASE " & vbCrLf &
                    "            WHEN pa.TotalGiven > 0 THEN b.bill_cost" & vbCrLf &
                    "            WHEN pa.TotalGiven < 0 THEN -b.bill_cost" & vbCrLf &
                    "            ELSE 0" & vbCrLf &
                    "        END) AS CostOfGoods" & vbCrLf &
                    "FROM payAgg pa" & vbCrLf &
                    "INNER JOIN Bill_Mast b WITH (NOLOCK)" & vbCrLf &
                    "       ON  pa.BILL_NO     = b.bill_no" & vbCrLf &
                    "       AND pa.branch_code = b.branch_code" & vbCrLf &
                    "INNER JOIN SC_LOC sc WITH (NOLOCK)" & vbCrLf &
                    "       ON  b.loc_code = sc.code" & vbCrLf &
                    "WHERE 1=1"

                If shiftId.HasValue Then
                    invSql &= " AND pa.shift_id = @shiftid"
                    invCmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
                Else
                    invSql &= " AND b.sales_date BETWEEN @from_date AND @to_date"
                    invCmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                    invCmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
                End If

                ' Grouping by shift and sc.acc_ref gives one row per inventory account within each
                ' shift.
                invSql &= " GROUP BY pa.shift_id, sc.acc_ref"

                invCmd.CommandText = invSql

                Using rd = invCmd.ExecuteReader()
                    While rd.Read()
                        Dim sid = Convert.ToInt32(rd("shift_id"))
                        Dim t As ShiftTotal = Nothing
                        If Not result.TryGetValue(sid, t) Then
                            t = New ShiftTotal With {.ShiftId = sid}
                            result.Add(sid, t)
                        End If

                        Dim accRef = Convert.ToString(rd("InventoryAccRef"))
                        Dim amt = If(IsDBNull(rd("CostOfGoods")), 0D, Convert.ToDecimal(rd("CostOfGoods")))

                        ' Two SC_LOC references that differ only in case merge here because of the
                        ' dictionary's comparer.
                        If t.InventoryByAcc.ContainsKey(accRef) Then
                            t.InventoryByAcc(accRef) += amt
                        Else
                            t.InventoryByAcc(accRef) = amt
                        End If
                    End While
                End Using

            End Using

            Return result
        End Function
        ''' <summary>
        ''' Sets tran_ref to 0, which PostCore checks after Update_Tran to confirm that a new
        ''' reference was assigned.
        ''' </summary>
        Private Shared Sub BuildHeader(header As DoubleEntery, t As ShiftTotal)
            Dim d = t.SalesDate
            ' The default DateTime of a shift first met in the sales or inventory query lies below
            ' SqlDateTime.MinValue, so such a header is dated today. Any date outside the range
            ' SQL Server's datetime accepts is handled the same way.
            If d < SqlDateTime.MinValue.Value OrElse d > SqlDateTime.MaxValue.Value Then d = Date.Today

            header.tran_ref = 0
            header.tran_date = d
            ' Shift 42 gives "POS Shift 000042". A branch code left as Nothing leaves the text
            ' after "BranchCode:" empty, since & treats Nothing as an empty string.
            header.Description = "POS Shift " & t.ShiftId.ToString("000000") & " BranchCode:" & t.BranchCode
            header.from_doc_type = "POS"
            ' Ties the ledger entry back to its shift; shift 42 gives "SHIFT:42".
            header.from_doc_ref = "SHIFT:" & t.ShiftId.ToString()
            header.Enteries = New List(Of AccountEntery)
        End Sub

        ''' <summary>
        ''' Appends signed lines: debits are positive, credits negative. Worked case: a cash receipt
        ''' of 110 for a bill with Net_Amt 110 and VAT 10 gives +110, -100 and -10, summing to 0.
        ''' Sales, VAT and return lines are added only for a positive amount and a non-empty account
        ''' reference.
        ''' </summary>
        Private Shared Sub BuildLines(header As DoubleEntery, t As ShiftTotal, posAcc As PosAccounts)
            '' Cash receipts (DR cash accounts)
            For Each kvp In t.CashReceipts
                ' Every receipt account gets a line with its summed amount as it stands, so a
                ' total of 0 still adds a line, and a negative total becomes a credit.
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = kvp.Key,
                .amt = kvp.Value,
                .descr = "POS Cash Receipt"
            })
            Next

            '' Other receipts (DR settlement accounts)
            For Each kvp In t.OtherReceipts
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = kvp.Key,
                .amt = kvp.Value,
                .descr = "POS Receipt – " & kvp.Key
            })
            Next

            '' Sales Revenue (CR Net Amount)
            If t.SalesAmount > 0 AndAlso Not String.IsNullOrEmpty(posAcc.SalesAccRef) Then
                ' Revenue is negated so that it posts as a credit.
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = posAcc.SalesAccRef,
                .amt = -t.SalesAmount,
                .descr = "POS Sales (Net of VAT)"
            })
            End If

            '' VAT on sales (CR)
            If t.VatAmount > 0 AndAlso Not String.IsNullOrEmpty(posAcc.SalesVatAccRef) Then
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = posAcc.SalesVatAccRef,
                .amt = -t.VatAmount,
                .descr = "POS VAT"
            })
            End If

            '' Sales returns (DR Sales Return a/c – net of VAT)
            If t.SalesReturnAmount > 0 AndAlso Not String.IsNullOrEmpty(posAcc.SalesReturnAccRef) Then
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = posAcc.SalesReturnAccRef,
                .amt = t.SalesReturnAmount,
                .descr = "POS Sales Return"
            })
            End If

            '' VAT on returns (DR VAT a/c)
            If t.VatReturnAmount > 0 AndAlso Not String.IsNullOrEmpty(posAcc.SalesVatAccRef) Then
                ' VAT on returns is debited to the same account that VAT on sales is credited to,
                ' so the two net against each other there.
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = posAcc.SalesVatAccRef,
                .amt = t.VatReturnAmount,
                .descr = "POS VAT Return"
            })
            End If

            '' Cost of Goods Sold (DR COS – total across accounts)
            Dim totalCogs = t.InventoryByAcc.Values.Sum()
            ' totalCogs nets the inventory accounts. With account A at 60 and B at -20, cost of
            ' sales is debited 40, A is credited 60 and B is debited 20, so together these lines
            ' sum to 0.
            If totalCogs <> 0 AndAlso Not String.IsNullOrEmpty(posAcc.CostOfGoodsAccRef) Then
                header.Enteries.Add(New AccountEntery With {
                .acc_ref = posAcc.CostOfGoodsAccRef,
                .amt = totalCogs,
                .descr = "Cost of Goods Sold"
            })
            End If

            '' Inventory reductions (CR per Inventory acc_ref)
            For Each kvp In t.InventoryByAcc
                Dim accRef = kvp.Key
                Dim amt = kvp.Value
                ' Accounts with a positive net cost are credited. An account whose returns
                ' outweigh its sales is debited instead.
                If amt <> 0 Then
                    header.Enteries.Add(New AccountEntery With {
                   .acc_ref = accRef,
                   .amt = -amt,
                   .descr = "Inventory Reduction – " & accRef
               })
                End If
            Next
        End Sub
    End Class
End Namespace
