' Posts point-of-sale takings as double-entry journals, one per shift, selected either by a single
' shift id or by an inclusive sales-date range. PostCore loads the POS account mapping with
' LoadPosAccounts and per-shift totals with LoadAggregatedTotals. For each shift it builds a
' journal with BuildHeader and BuildLines, deletes any earlier journal recorded against that
' shift, saves the new one through Transactions.Update_Tran, and writes the new reference back to
' Shift_Master. All shifts share one SqlTransaction on the caller's already-open connection, and
' each shift gets its own savepoint.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports GreenTechEventViewer

Namespace Accounts
''' <summary>
''' Holds only shared members; the private constructor below stops the class from being
''' instantiated.
''' </summary>
Public NotInheritable Class PosSalesPosting

    Private Sub New()
    End Sub


    ''' <summary>
    ''' Posts one shift. True means the shift was posted or had nothing to post; False means bad
    ''' input, a closed connection, no account mapping, a failed save, or an exception.
    ''' </summary>
    Public Shared Function PostSalesByShift(con As SqlConnection, shiftId As Integer, userId As String, Default_Currency_Code As String) As Boolean
        Return PostCore(con, shiftId, Nothing, Nothing, userId, Default_Currency_Code)
    End Function

    ''' <summary>
    ''' PostSalesByShift with a result the shift-close screen can show; a failed save of a journal
    ''' adds the error Transactions logged.
    ''' </summary>
    Public Shared Function PostSalesByShiftDetailed(con As SqlConnection, shiftId As Integer, userId As String, Default_Currency_Code As String) As PostingResult
        ' The message is chosen after the call, so on failure it reflects whatever Transactions
        ' recorded during this posting attempt.
        Dim ok As Boolean = PostSalesByShift(con, shiftId, userId, Default_Currency_Code)
        Return New PostingResult With {
            .Success = ok,
            .ShiftId = shiftId,
            .Message = If(ok, "POS sales posted.", Transactions.GetLastFailureMessage("POS sales were not posted."))}
    End Function

    ''' <summary>
    ''' Outcome of a single-shift posting, shaped for display.
    ''' </summary>
    Public Class PostingResult
        Public Property Success As Boolean
        Public Property ShiftId As Integer
        Public Property Message As String

        ''' <summary>
        ''' For example, ShiftId 42 and Success True give "Shift 42: POS sales posted.".
        ''' </summary>
        Public Function ToDisplayText() As String
            Return "Shift " & ShiftId & ": " & Message
        End Function
    End Class

    ' ---------------------------------------------------------------------
    ' Date-range based posting
    Public Shared Function PostSalesByDateRange(
            con As SqlConnection,
            fromDate As DateTime,
            toDate As DateTime,
            userId As String,
            Default_Currency_Code As String) As Boolean

        ' Passing Nothing for the shift id makes every query in PostCore filter on the date range
        ' instead.
        Return PostCore(con, Nothing, fromDate, toDate, userId, Default_Currency_Code)

    End Function

    ''' <summary>
    ''' Shared worker for both entry points. A shift id, when present, takes precedence over the
    ''' dates. Exceptions are caught, logged and returned as False rather than thrown.
    ''' </summary>
    Private Shared Function PostCore(
           con As SqlConnection,
           shiftId As Integer?,
           fromDate As Date?,
           toDate As Date?,
           userId As String,
           Default_Currency_Code As String) As Boolean

        ' Date mode needs both dates, because the loaders read fromDate.Value and toDate.Value
        ' without further checks.
        If Not shiftId.HasValue AndAlso (Not fromDate.HasValue OrElse Not toDate.HasValue) Then
            Return False
        End If

        Try
            ' The connection is owned by the caller, and this method neither opens nor closes it.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Return False
            End If

            ' Nothing here means no Shift_Master row matched the selection with a posmaster row
            ' joined to it, so no account mapping is available.
            Dim posAcc = LoadPosAccounts(con, shiftId, fromDate, toDate)
            If posAcc Is Nothing Then
                Return False
            End If

            Dim totalsByShift As Dictionary(Of Integer, ShiftTotal) =
            LoadAggregatedTotals(con, shiftId, fromDate, toDate)

            ' An empty selection, such as a shift with no qualifying payments or bills, is
            ' reported as success.
            If totalsByShift Is Nothing OrElse totalsByShift.Count = 0 Then
                ' Nothing to post, but it's not an error
                Return True
            End If

            ' In shift mode every total uses the mapping already loaded. In date mode each shift
            ' looks up its own POS mapping and falls back to the range-level one when that lookup
            ' finds nothing.
            Dim accByShift As New Dictionary(Of Integer, PosAccounts)
            For Each st In totalsByShift.Values
                accByShift(st.ShiftId) = If(shiftId.HasValue, posAcc, If(LoadPosAccounts(con, st.ShiftId, Nothing, Nothing), posAcc))
            Next

            ' One transaction spans every shift in the selection, so a single commit at the end
            ' makes all successful shifts visible together.
            Using trn As SqlTransaction = con.BeginTransaction()
                Try
                    Dim allPosted As Boolean = True
                    For Each t In totalsByShift.Values
                        Dim header As New DoubleEntery()

                        ' Builds the journal in memory first; nothing is written to the database
                        ' until the delete and Update_Tran below.
                        BuildHeader(header, t)
                        BuildLines(header, t, accByShift(t.ShiftId))

                        ' Remove previous accounting for this shift (re-post protection)
                        trn.Save("shiftPost")
                        ' This delete runs inside the savepoint set just above, so a failed
                        ' Update_Tran also restores the shift's previous journal.
                        DeleteOldTranIfAny(t.ShiftId, con, trn)

                        ' Update_Tran receives the shared connection and transaction, so the new
                        ' journal commits or rolls back together with the delete and the shift
                        ' link.
                        Dim ok As Boolean = Transactions.Update_Tran(
                        header,
                        con,
                        trn,
                        userId,
                        Default_Currency_Code,
                        Transactions.EnteryMode.NormalEntery)

                        ' Success requires both a True result and a positive tran_ref; BuildHeader
                        ' sets tran_ref to 0, so a positive value shows a journal was saved.
                        If ok AndAlso header.tran_ref > 0 Then
                            UpdateShiftTranRef(t.ShiftId, header.tran_ref, con, trn)
                        Else
                            ' A false result undoes this shift's changes and is logged; the loop goes on
                            ' and the other shifts are still committed, but the method returns False.
                            trn.Rollback("shiftPost")
                            allPosted = False
                            GreenTechEvent.Message(
                            "Update_Tran failed for shift " & t.ShiftId,
                            EventLogEntryType.Error,
                            "Max Accounts")
                        End If
                    Next

                    ' Shifts that failed were already rolled back to their savepoints, so
                    ' committing here keeps only the shifts that succeeded.
                    trn.Commit()
                    Return allPosted

                Catch
                    ' The rollback is wrapped so that a failure to roll back cannot hide the
                    ' original exception. Throw then hands that exception to the outer Catch,
                    ' which logs it and returns False.
                    Try : trn.Rollback() : Catch : End Try
                    Throw
                End Try
            End Using

        Catch ex As Exception
            ' Any exception, whether raised before or inside the transaction, ends here; in the
            ' second case no shift from this call is committed.
            GreenTechEvent.Message("PostSalesToAccounting failed " & ex.Message, EventLogEntryType.Error, "Max Accounts")
            Return False
        End Try

    End Function

    ' DELETE OLD ACCOUNTING FOR SHIFT (RE-POST PROTECTION)

    Private Shared Sub DeleteOldTranIfAny(shiftId As Integer,
                                      cn As SqlConnection,
                                      trn As SqlTransaction)

        ' Removes the journal that Shift_Master currently links to this shift, so posting the same
        ' shift again replaces its journal instead of duplicating it.
        Using cmd As New SqlCommand()
            cmd.Connection = cn
            cmd.Transaction = trn
            ' A CommandTimeout of 0 lets the command run with no time limit; every command in this
            ' class uses this setting.
            cmd.CommandTimeout = 0

            ' UPDLOCK keeps the shift row locked until the transaction ends, so the read here and
            ' UpdateShiftTranRef act on the same row state. A null or non-positive reference
            ' deletes nothing.
            cmd.CommandText =
            "DECLARE @oldRef INT;
 SELECT @oldRef = accountTranRef
   FROM Shift_Master WITH (UPDLOCK, ROWLOCK)
  WHERE shiftid = @shiftid;

 IF @oldRef IS NOT NULL AND @oldRef > 0
 BEGIN
     DELETE FROM acc_trans_master WHERE tran_ref = @oldRef;
 END"

            cmd.Parameters.AddWithValue("@shiftid", shiftId)
            cmd.ExecuteNonQuery()
        End Using

    End Sub


    '  UPDATE SHIFT_MASTER.tranRef

    Private Shared Sub UpdateShiftTranRef(shiftId As Integer,
                                      tranRef As Integer,
                                      cn As SqlConnection,
                                      trn As SqlTransaction)

        ' Links the shift to the journal just saved; DeleteOldTranIfAny reads this same column on
        ' the next posting of the shift.
        Using cmd As New SqlCommand("UPDATE Shift_Master SET accountTranRef=@tranRef WHERE shiftid=@shiftid",
                                cn, trn)
            cmd.CommandTimeout = 0
            cmd.Parameters.AddWithValue("@tranRef", tranRef)
            cmd.Parameters.AddWithValue("@shiftid", shiftId)
            cmd.ExecuteNonQuery()
        End Using

    End Sub


    '  LOAD POSMASTER ACCOUNT MAPPING

    Private Class PosAccounts
        ''' <summary>
        ''' Account refs copied from posmaster. A null column becomes an empty string through
        ''' Convert.ToString, which makes BuildLines skip the matching line.
        ''' </summary>
        Public Property SalesAccRef As String
        Public Property SalesVatAccRef As String
        Public Property SalesReturnAccRef As String
        Public Property CostOfGoodsAccRef As String
    End Class

    ''' <summary>
    ''' Returns Nothing when no row matches. This method runs without the transaction, because
    ''' PostCore calls it before BeginTransaction.
    ''' </summary>
    Private Shared Function LoadPosAccounts(
            con As SqlConnection,
            shiftId As Integer?,
            fromDate As Date?,
            toDate As Date?) As PosAccounts

        Dim pa As PosAccounts = Nothing

        Using cmd As New SqlCommand()
            cmd.Connection = con
            cmd.CommandTimeout = 0

            ' TOP 1 has no ORDER BY, so when a date range covers several shifts the query itself
            ' does not fix which shift's POS supplies the mapping.
            Dim sql As String =
            "SELECT TOP 1
        pm.sales_acc_ref,
        pm.pos_vat_acc_ref,
        pm.sales_return_acc_ref,
        pm.cos_acc_ref
 FROM Shift_Master sm WITH (NOLOCK)
 INNER JOIN posmaster pm WITH (NOLOCK) ON pm.pos_id = sm.pos_id
 WHERE 1=1"

            ' This shift-or-date filter pattern repeats in every loader below. Precedence over the
            ' dates is the same in each one.
            If shiftId.HasValue Then
                sql &= " AND sm.shiftid = @shiftid"
                cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
            Else
                sql &= " AND sm.shift_date BETWEEN @from_date AND @to_date"
                ' Only the date part is sent, so the range is compared from midnight to midnight
                ' and includes both ends.
                cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
            End If

            cmd.CommandText = sql

            Using r As SqlDataReader = cmd.ExecuteReader()
                ' Only the first row is read.
                If r.Read() Then
                    pa = New PosAccounts() With {
                    .SalesAccRef = Convert.ToString(r("sales_acc_ref")),
                    .SalesVatAccRef = Convert.ToString(r("pos_vat_acc_ref")),
                    .SalesReturnAccRef = Convert.ToString(r("sales_return_acc_ref")),
                    .CostOfGoodsAccRef = Convert.ToString(r("cos_acc_ref"))
                }
                End If
            End Using
        End Using

        Return pa
    End Function


    '  LOAD AGGREGATED TOTALS (CASH + NON-CASH BY ACC_REF)

    Private Class ShiftTotal
        ''' <summary>
        ''' Per-shift accumulator keyed by shift id in LoadAggregatedTotals. Branch, POS and date
        ''' are filled only when the shift first appears in a receipts query.
        ''' </summary>
        Public Property ShiftId As Integer
        Public Property BranchCode As String
        Public Property PosId As Integer
        Public Property SalesDate As Date

        ''' <summary>
        ''' Keys are account refs compared without regard to case, so refs differing only in case
        ''' are merged into one line.
        ''' </summary>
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
    ''' Runs four queries and merges their rows into one ShiftTotal per shift id. A shift that
    ''' appears in any query gets an entry, and amounts it lacks stay at zero.
    ''' </summary>
    Private Shared Function LoadAggregatedTotals(
            con As SqlConnection,
            shiftId As Integer?,
            fromDate As Date?,
            toDate As Date?) As Dictionary(Of Integer, ShiftTotal)

        Dim results As New Dictionary(Of Integer, ShiftTotal)

        '  CASH RECEIPTS BY ACC_REF
        Using cmd As New SqlCommand()
            cmd.Connection = con
            cmd.CommandTimeout = 0

            ' Sums payments per account ref for rows whose PAYMODETYPE is 'C' and whose PAYTYPE is
            ' null. A null PAYMODETYPE becomes '' and so falls outside both the 'C' and 'O'
            ' queries.
            Dim sql As String =
            "SELECT
    p.shift_id,
    p.branch_code,
    p.bill_pos_id,
    p.sales_date,
    p.acc_ref,
    SUM(p.PAYMENTGIVEN) AS Amount
FROM pos_bill_payment p WITH (NOLOCK)
WHERE p.PAYTYPE IS NULL
  AND p.acc_ref IS NOT NULL
  AND ISNULL(p.PAYMODETYPE,'') = 'C' "

            If shiftId.HasValue Then
                sql &= " AND p.shift_id = @shiftid "
                cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
            Else
                sql &= " AND p.sales_date BETWEEN @from_date AND @to_date "
                cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
            End If

            ' The grouping also includes branch, POS and sales date, so one shift can return
            ' several rows for the same account ref, for example when its sales span two dates.
            sql &= " GROUP BY p.shift_id, p.branch_code, p.bill_pos_id, p.sales_date, p.acc_ref "

            cmd.CommandText = sql

            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim sid As Integer = Convert.ToInt32(r("shift_id"))
                    Dim t As ShiftTotal = Nothing
                    ' The first row seen for a shift sets its branch, POS and date; later rows for
                    ' that shift do not change them.
                    If Not results.TryGetValue(sid, t) Then
                        t = New ShiftTotal() With {
                        .ShiftId = sid,
                        .BranchCode = Convert.ToString(r("branch_code")),
                        .PosId = Convert.ToInt32(r("bill_pos_id")),
                        .SalesDate = Convert.ToDateTime(r("sales_date"))
                    }
                        results.Add(sid, t)
                    End If

                    Dim accRef As String = Convert.ToString(r("acc_ref"))
                    Dim amt As Decimal =
                    If(IsDBNull(r("Amount")), 0D, Convert.ToDecimal(r("Amount")))

                    ' Adding rather than assigning merges rows that share an account ref, for
                    ' example 40 on one date plus 60 on another gives 100.
                    If t.CashReceipts.ContainsKey(accRef) Then
                        t.CashReceipts(accRef) += amt
                    Else
                        t.CashReceipts(accRef) = amt
                    End If
                End While
            End Using
        End Using

        '  NON-CASH RECEIPTS BY ACC_REF
        Using cmd As New SqlCommand()
            cmd.Connection = con
            cmd.CommandTimeout = 0

            ' Same as the cash query above, but for PAYMODETYPE 'O'; the results go to
            ' OtherReceipts.
            Dim sql As String =
            "SELECT
    p.shift_id,
    p.branch_code,
    p.bill_pos_id,
    p.sales_date,
    p.acc_ref,
    SUM(p.PAYMENTGIVEN) AS Amount
FROM pos_bill_payment p WITH (NOLOCK)
WHERE p.PAYTYPE IS NULL
  AND p.acc_ref IS NOT NULL
  AND ISNULL(p.PAYMODETYPE,'') = 'O' "

            If shiftId.HasValue Then
                sql &= " AND p.shift_id = @shiftid "
                cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
            Else
                sql &= " AND p.sales_date BETWEEN @from_date AND @to_date "
                cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
            End If

            sql &= " GROUP BY p.shift_id, p.branch_code, p.bill_pos_id, p.sales_date, p.acc_ref "

            cmd.CommandText = sql

            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim sid As Integer = Convert.ToInt32(r("shift_id"))
                    Dim t As ShiftTotal = Nothing
                    If Not results.TryGetValue(sid, t) Then
                        t = New ShiftTotal() With {
                        .ShiftId = sid,
                        .BranchCode = Convert.ToString(r("branch_code")),
                        .PosId = Convert.ToInt32(r("bill_pos_id")),
                        .SalesDate = Convert.ToDateTime(r("sales_date"))
                    }
                        results.Add(sid, t)
                    End If

                    Dim accRef As String = Convert.ToString(r("acc_ref"))
                    Dim amt As Decimal =
                    If(IsDBNull(r("Amount")), 0D, Convert.ToDecimal(r("Amount")))

                    If t.OtherReceipts.ContainsKey(accRef) Then
                        t.OtherReceipts(accRef) += amt
                    Else
                        t.OtherReceipts(accRef) = amt
                    End If
                End While
            End Using
        End Using

        ' SALES / VAT / RETURN / DISCOUNT (BY SHIFT)
        Using cmd As New SqlCommand()
            cmd.Connection = con
            cmd.CommandTimeout = 0

            ' payAgg totals each bill's payments. A positive total counts the bill as a sale, a
            ' negative total as a return, and a zero total makes the bill count as neither. For
            ' example, a sale with Net_Amt 115 and vat_amt 15 gives SalesAmount 100 and VatAmount
            ' 15, and the same bill as a return gives SalesReturnAmount 100 and VatReturnAmount
            ' 15. Bill cost is added for a sale and subtracted for a return.
            Dim sql As String =
            ";WITH payAgg AS (
    SELECT
        p.shift_id,
        p.branch_code,
        p.BILL_NO,
        SUM(p.PAYMENTGIVEN) AS TotalGiven
    FROM pos_bill_payment p
    WHERE p.PAYMENTGIVEN <> 0
      AND p.PAYTYPE IS NULL
    GROUP BY p.shift_id, p.branch_code, p.BILL_NO
)
SELECT
    pa.shift_id,
    SUM(CASE WHEN pa.TotalGiven > 0 THEN (b.Net_Amt - ISNULL(b.vat_amt,0)) ELSE 0 END) AS SalesAmount,
    SUM(CASE WHEN pa.TotalGiven > 0 THEN ISNULL(b.vat_amt,0) ELSE 0 END) AS VatAmount,
    SUM(CASE WHEN pa.TotalGiven < 0 THEN (ABS(b.Net_Amt)-ABS(ISNULL(b.vat_amt,0))) ELSE 0 END) AS SalesReturnAmount,
    SUM(CASE WHEN pa.TotalGiven < 0 THEN ABS(ISNULL(b.vat_amt,0)) ELSE 0 END) AS VatReturnAmount,
    SUM(CASE WHEN pa.TotalGiven > 0 THEN ISNULL(b.Disc_amt,0) ELSE 0 END) AS DiscountAmount,
    SUM(CASE 
            WHEN pa.TotalGiven > 0 THEN b.bill_cost
            WHEN pa.TotalGiven < 0 THEN -b.bill_cost
            ELSE 0
        END) AS CostOfGoods
FROM payAgg pa
INNER JOIN Bill_Mast b
       ON pa.BILL_NO     = b.bill_no
      AND pa.branch_code = b.branch_code
"

            If shiftId.HasValue Then
                sql &= " WHERE pa.shift_id = @shiftid"
                cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
            Else
                ' In date mode this query and the inventory query filter on Bill_Mast.sales_date,
                ' while the receipt queries filter on the payment row's sales_date.
                sql &= " WHERE b.sales_date BETWEEN @from_date AND @to_date"
                cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
            End If

            sql &= " GROUP BY pa.shift_id"

            cmd.CommandText = sql

            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim sid As Integer = Convert.ToInt32(r("shift_id"))
                    Dim t As ShiftTotal = Nothing
                    ' A shift found only here has no branch or POS, and its SalesDate stays at
                    ' Date.MinValue; BuildHeader then falls back to today's date.
                    If Not results.TryGetValue(sid, t) Then
                        t = New ShiftTotal() With {.ShiftId = sid}
                        results.Add(sid, t)
                    End If

                    ' Assigned rather than added, because the query returns a single row per
                    ' shift.
                    t.SalesAmount = If(IsDBNull(r("SalesAmount")), 0D, Convert.ToDecimal(r("SalesAmount")))
                    t.VatAmount = If(IsDBNull(r("VatAmount")), 0D, Convert.ToDecimal(r("VatAmount")))
                    t.SalesReturnAmount = If(IsDBNull(r("SalesReturnAmount")), 0D, Convert.ToDecimal(r("SalesReturnAmount")))
                    t.VatReturnAmount = If(IsDBNull(r("VatReturnAmount")), 0D, Convert.ToDecimal(r("VatReturnAmount")))
                    t.CostOfGoods = If(IsDBNull(r("CostOfGoods")), 0D, Convert.ToDecimal(r("CostOfGoods")))
                    t.DiscountAmount = If(IsDBNull(r("DiscountAmount")), 0D, Convert.ToDecimal(r("DiscountAmount")))
                End While
            End Using
        End Using

        ' INVENTORY BY LOCATION ACC_REF
        Using cmd As New SqlCommand()
            cmd.Connection = con
            cmd.CommandTimeout = 0

            ' The sign comes from each bill's summed payments, and amounts are grouped per location account
            ' so that inventory can be reduced location by location.
            Dim sql As String =
            "SELECT
    p.shift_id,
    sc.acc_ref AS InventoryAccRef,
    SUM(CASE 
            WHEN p.PAYMENTGIVEN > 0 THEN b.bill_cost
            WHEN p.PAYMENTGIVEN < 0 THEN -b.bill_cost
            ELSE 0
        END) AS CostOfGoods
FROM (SELECT shift_id, branch_code, BILL_NO, SUM(PAYMENTGIVEN) AS PAYMENTGIVEN
        FROM pos_bill_payment WITH (NOLOCK)
       WHERE PAYMENTGIVEN <> 0
         AND PAYTYPE IS NULL
       GROUP BY shift_id, branch_code, BILL_NO) p
INNER JOIN Bill_Mast b WITH (NOLOCK)
       ON  p.BILL_NO     = b.bill_no
       AND p.branch_code = b.branch_code
INNER JOIN SC_LOC sc WITH (NOLOCK)
       ON  b.loc_code = sc.code
WHERE p.PAYMENTGIVEN <> 0"
            ' Bills are totalled per bill as in the previous query, then grouped by the SC_LOC
            ' account of the bill's location. Bills whose loc_code has no SC_LOC row are left out.
            If shiftId.HasValue Then
                sql &= " AND p.shift_id = @shiftid"
                cmd.Parameters.AddWithValue("@shiftid", shiftId.Value)
            Else
                sql &= " AND b.sales_date BETWEEN @from_date AND @to_date"
                cmd.Parameters.AddWithValue("@from_date", fromDate.Value.Date)
                cmd.Parameters.AddWithValue("@to_date", toDate.Value.Date)
            End If

            ' For example, a sale costing 60 from one location and a return costing 20 to another
            ' give +60 and -20 under the two location accounts.
            sql &= " GROUP BY p.shift_id, sc.acc_ref"

            cmd.CommandText = sql

            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim sid As Integer = Convert.ToInt32(r("shift_id"))
                    Dim t As ShiftTotal = Nothing
                    If Not results.TryGetValue(sid, t) Then
                        t = New ShiftTotal() With {.ShiftId = sid}
                        results.Add(sid, t)
                    End If

                    ' A null location acc_ref becomes an empty string and is kept under that key.
                    Dim invRef As String = Convert.ToString(r("InventoryAccRef"))
                    Dim amt As Decimal = If(IsDBNull(r("CostOfGoods")), 0D, Convert.ToDecimal(r("CostOfGoods")))

                    ' Each shift and account pair comes back once, but adding keeps this
                    ' consistent with the receipt merges above.
                    If t.InventoryByAcc.ContainsKey(invRef) Then
                        t.InventoryByAcc(invRef) += amt
                    Else
                        t.InventoryByAcc(invRef) = amt
                    End If
                End While
            End Using
        End Using

        Return results
    End Function


    '  BUILD HEADER + LINES (NO DISCOUNT LINES)

    Private Shared Sub BuildHeader(
            header As DoubleEntery,
            t As ShiftTotal)

        ' Shifts that first appeared in the sales or inventory queries carry Date.MinValue, which
        ' SQL Server datetime cannot store; any date outside 1753 to 9999 is replaced by today.
        Dim postingDate As Date = t.SalesDate

        If postingDate < SqlDateTime.MinValue.Value OrElse
    postingDate > SqlDateTime.MaxValue.Value Then
            postingDate = Date.Today
        End If

        header.tran_ref = 0
        header.tran_date = postingDate
        ' The shift id is padded to six digits, so shift 42 appears as "000042".
        header.Description = "POS Shift " & t.ShiftId.ToString("000000") &
                         " BranchCode:" & t.BranchCode


        header.from_doc_type = "POS"
        ' For example "SHIFT:42", which ties the journal back to its shift.
        header.from_doc_ref = "SHIFT:" & t.ShiftId.ToString
        ' Starts an empty line list that BuildLines fills.
        header.Enteries = New List(Of AccountEntery)
    End Sub

    ''' <summary>
    ''' Positive amounts are debits and negative amounts are credits. Receipts are added whatever
    ''' their sign. Every other line is added only when its amount is positive (cost lines when non-zero) and its account ref
    ''' is not empty, so a missing mapping drops that line without any error.
    ''' </summary>
    Private Shared Sub BuildLines(
       header As DoubleEntery,
       t As ShiftTotal,
       posAcc As PosAccounts)

        ' DR CASH / OTHER RECEIPTS

        For Each kvp In t.CashReceipts
            ' Receipts are posted at their net sign, so a shift whose cash refunds exceed its cash
            ' takings credits the cash account.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = kvp.Key,
            .amt = kvp.Value,
            .descr = "POS Cash Receipt"
        })
        Next

        For Each kvp In t.OtherReceipts
            ' Each other-receipt account gets its own line, with the account ref in the
            ' description.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = kvp.Key,
            .amt = kvp.Value,
            .descr = "POS Receipt – " & kvp.Key
        })
        Next

        ' SALES NET OF VAT
        If t.SalesAmount > 0 AndAlso
           Not String.IsNullOrEmpty(posAcc.SalesAccRef) Then

            ' Sales are credited. For example, cash 115 against sales 100 and VAT 15 balances with
            ' DR 115, CR 100 and CR 15.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = posAcc.SalesAccRef,
            .amt = -t.SalesAmount,
            .descr = "POS Sales (Net of VAT)"
        })
        End If

        '  VAT OUTPUT
        If t.VatAmount > 0 AndAlso
           Not String.IsNullOrEmpty(posAcc.SalesVatAccRef) Then

            ' VAT on sales is credited to the same account that VAT Return debits below.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = posAcc.SalesVatAccRef,
            .amt = -t.VatAmount,
            .descr = "POS VAT"
        })
        End If

        ' SALES RETURN (NOT VATED)
        If t.SalesReturnAmount > 0 AndAlso
           Not String.IsNullOrEmpty(posAcc.SalesReturnAccRef) Then

            ' A return reverses a sale. For example, a refund of 115 posts as a cash credit of 115
            ' against a return debit of 100 and a VAT debit of 15.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = posAcc.SalesReturnAccRef,
            .amt = t.SalesReturnAmount,
            .descr = "POS Sales Return"
        })
        End If

        '  VAT RETURN
        If t.VatReturnAmount > 0 AndAlso
           Not String.IsNullOrEmpty(posAcc.SalesVatAccRef) Then

            ' The VAT account takes both the sales VAT credit and this debit, so its net movement
            ' for the shift is VAT minus VAT returned.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = posAcc.SalesVatAccRef,
            .amt = t.VatReturnAmount,
            .descr = "POS VAT Return"
        })
        End If

        ' COST OF GOODS SOLD
        Dim totalCost As Decimal = t.InventoryByAcc.Values.Sum()

        ' The cost line uses the sum of the per-location amounts, so it always equals the total of
        ' the inventory lines written below it. A negative net cost posts as a credit to cost of
        ' goods.
        If totalCost <> 0 AndAlso
           Not String.IsNullOrEmpty(posAcc.CostOfGoodsAccRef) Then

            ' For example, +60 and -20 at two locations give a cost of goods debit of 40.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = posAcc.CostOfGoodsAccRef,
            .amt = totalCost,
            .descr = "Cost of Goods Sold"
        })
        End If

        ' REDUCE INVENTORY (LOCATION-WISE)
        For Each kvp In t.InventoryByAcc
            Dim invAcc As String = kvp.Key
            Dim amt As Decimal = kvp.Value

            ' Locations with a zero net cost produce no line; a negative net cost is posted back to inventory.
            If amt = 0 Then Continue For

            ' The sign is flipped so inventory takes the opposite side of cost of goods. For
            ' example, +60 credits that location's inventory by 60, and -20 debits the other
            ' location by 20.
            header.Enteries.Add(New AccountEntery With {
            .acc_ref = invAcc,
            .amt = -amt,
            .descr = "Inventory Reduction – " & invAcc
        })
        Next

    End Sub

End Class

End Namespace
