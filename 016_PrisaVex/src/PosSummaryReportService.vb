' Builds the SQL Server batch behind a POS business summary report and turns its results into a
' report model. A caller reads the server, database and tempdb collations from an open connection
' with GetSqlCollationInfo, passes the database collation to GetSql, runs the returned batch with
' @fromdate, @todate and @branch_code supplied (NULL turns a filter off), and hands the filled
' DataSet to BuildModel. GetSql first stages filtered bills, payments, lines, voids, collections
' and cash entries in temp tables whose text columns are all forced to one validated collation. It
' then returns twenty result sets in a fixed order. BuildModel maps each result set by its table
' index into rows and running totals, using DbString, DbDec, DbInt and the date readers, which
' tolerate nulls and missing columns, so the SQL's result order and the mappers' indexes must
' change together.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text

''' <summary>
''' All members are Shared and the only field is a constant, so no state is kept between calls and
''' each GetSql or BuildModel call stands on its own.
''' </summary>
Friend NotInheritable Class PosSummaryReportService
    ''' <summary>
    ''' Placeholder written wherever the batch needs a COLLATE target; GetSql swaps every occurrence
    ''' for the validated collation name as its last step, so this brace text must never appear in
    ''' the SQL for any other purpose, and every COLLATE clause must use this constant rather than a
    ''' literal name.
    ''' </summary>
    Private Const ReportCollationToken As String = "{REPORT_COLLATION}"

    ''' <summary>
    ''' Private and empty so the class cannot be instantiated; together with NotInheritable it
    ''' leaves the shared functions as the only way in.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Reads three collation names in one round trip on the caller's open connection and packs them
    ''' as server, database and tempdb values. The database value is never empty: a blank result, a
    ''' missing row and any query failure all fall back to DATABASE_DEFAULT, which
    ''' GetSafeCollationName also accepts, so that value can be handed straight to GetSql.
    ''' </summary>
    Public Shared Function GetSqlCollationInfo(ByVal connection As SqlConnection) As PosSummarySqlCollationInfo
        If connection Is Nothing Then
            Throw New ArgumentNullException("connection")
        End If

        ' Checked before the Try so a closed or broken connection surfaces as an exception to the
        ' caller instead of being absorbed by the catch-all fallback below; the method never opens
        ' or closes the connection itself.
        If connection.State <> ConnectionState.Open Then
            Throw New InvalidOperationException("The SQL connection must be open before reading collation information.")
        End If

        Try
            ' SERVERPROPERTY and DATABASEPROPERTYEX return sql_variant, so each is converted to
            ' nvarchar(128) for the reader. DB_NAME() with no argument names the database the
            ' connection is currently using, which is the collation the report batch later
            ' normalizes to; tempdb's is read as well because every temp table of the batch is
            ' created there.
            Using sqlCmd As New SqlCommand("SELECT " & _
                                           "CONVERT(nvarchar(128), SERVERPROPERTY('Collation')) AS server_collation, " & _
                                           "CONVERT(nvarchar(128), DATABASEPROPERTYEX(DB_NAME(), 'Collation')) AS database_collation, " & _
                                           "CONVERT(nvarchar(128), DATABASEPROPERTYEX(N'tempdb', 'Collation')) AS tempdb_collation;", connection)
                sqlCmd.CommandType = CommandType.Text
                ' Thirty seconds for three property lookups; a timeout raises an exception that
                ' the catch below turns into the fallback result.
                sqlCmd.CommandTimeout = 30
                ' SingleRow tells the provider only one row is expected; the query itself never
                ' yields more than one.
                Using rdr As SqlDataReader = sqlCmd.ExecuteReader(CommandBehavior.SingleRow)
                    If Not rdr.Read() Then
                        Return New PosSummarySqlCollationInfo(String.Empty, "DATABASE_DEFAULT", String.Empty)
                    End If

                    ' Convert.ToString turns a DBNull (a property the server cannot report) into
                    ' an empty string, so Trim never sees Nothing. Only the database value gets a
                    ' substitute below; server and tempdb values may stay empty.
                    Dim serverCollation As String = Convert.ToString(rdr("server_collation")).Trim()
                    Dim databaseCollation As String = Convert.ToString(rdr("database_collation")).Trim()
                    Dim tempDbCollation As String = Convert.ToString(rdr("tempdb_collation")).Trim()

                    ' An empty name would produce a COLLATE clause with no target in the batch, so
                    ' DATABASE_DEFAULT, which SQL Server resolves to the current database's
                    ' collation, stands in.
                    If String.IsNullOrWhiteSpace(databaseCollation) Then
                        databaseCollation = "DATABASE_DEFAULT"
                    End If

                    Return New PosSummarySqlCollationInfo(serverCollation, databaseCollation, tempDbCollation)
                End Using
            End Using
        Catch
            ' Any failure while executing or reading (permissions, timeout, a dropped connection)
            ' yields the same default as a missing row, so report generation can go ahead with
            ' DATABASE_DEFAULT; only the argument and state checks above escape as exceptions.
            Return New PosSummarySqlCollationInfo(String.Empty, "DATABASE_DEFAULT", String.Empty)
        End Try
    End Function

    Public Shared Function GetSql(Optional ByVal databaseCollation As String = Nothing) As String
        Dim safeCollation As String = GetSafeCollationName(databaseCollation)
        Dim sql As New StringBuilder()

        ' Suppresses the row-count messages that every SELECT INTO, INSERT, ALTER and UPDATE would
        ' otherwise emit, leaving the report's SELECTs as the batch's only output.
        sql.AppendLine("SET NOCOUNT ON;")
        sql.AppendLine("-- POS summary collation safeguard.")
        sql.AppendLine("-- Character joins, UNION branches, expressions, and temp columns are normalized")
        sql.AppendLine("-- to the current database collation detected before this batch is executed.")
        sql.AppendLine("")
        ' Stage 1: every payment line in the date and branch range, enriched with bill, user and
        ' location names. It is not yet limited to valid bills; the inner join that does that
        ' comes later, and these unfiltered dates still feed #dates.
        sql.AppendLine("SELECT")
        sql.AppendLine("    p.BILL_NO,")
        ' SELECT INTO copies source column collations into the tempdb table; the explicit COLLATE
        ' on every character column makes the temp column carry the report collation instead, so
        ' later joins against base tables or other temp tables compare like with like and avoid
        ' SQL Server's collation-conflict error.
        sql.AppendLine("    p.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    CONVERT(date, p.sales_date) AS sales_date,")
        sql.AppendLine("    p.PAYMENTGIVEN,")
        sql.AppendLine("    p.PAYMODETYPE COLLATE " & ReportCollationToken & " AS PAYMODETYPE,")
        ' NULL PAYTYPE becomes an empty string here, which is what the later IN ('', 'Generate
        ' Gift Card', 'Recharge Gift Card') tests rely on to count ordinary payments as sales.
        sql.AppendLine("    ISNULL(p.PAYTYPE, '') COLLATE " & ReportCollationToken & " AS PAYTYPE,")
        sql.AppendLine("    p.PAYMODE COLLATE " & ReportCollationToken & " AS PAYMODE,")
        sql.AppendLine("    p.card_no COLLATE " & ReportCollationToken & " AS card_no,")
        sql.AppendLine("    ISNULL(p.BALANCE, 0) AS BALANCE,")
        sql.AppendLine("    ISNULL(p.RATE, 0) AS RATE,")
        sql.AppendLine("    ISNULL(p.PAYFCAMT, 0) AS PAYFCAMT,")
        sql.AppendLine("    ISNULL(p.PAYamt, 0) AS PAYamt,")
        sql.AppendLine("    p.TRN,")
        sql.AppendLine("    p.stampdatetime,")
        sql.AppendLine("    p.curr_code,")
        sql.AppendLine("    p.curr_rate,")
        sql.AppendLine("    p.acc_ref,")
        sql.AppendLine("    p.acc_type,")
        sql.AppendLine("    p.cust_points,")
        sql.AppendLine("    b.sales_man COLLATE " & ReportCollationToken & " AS sales_man,")
        sql.AppendLine("    b.user_id COLLATE " & ReportCollationToken & " AS user_id,")
        sql.AppendLine("    u.User_Name COLLATE " & ReportCollationToken & " AS User_Name,")
        sql.AppendLine("    sc.Name COLLATE " & ReportCollationToken & " AS location_name")
        sql.AppendLine("INTO #payments_base")
        sql.AppendLine("FROM pos_bill_payment p")
        ' LEFT JOIN keeps payments even when no bill row matches; such rows get NULL salesman,
        ' user and location names and are dropped only when #valid_bill_payments inner-joins to
        ' #valid_bills.
        sql.AppendLine("LEFT JOIN Bill_Mast b")
        sql.AppendLine("    ON p.BILL_NO = b.bill_no")
        ' Bills match on number and branch together, so the same bill number in two branches links
        ' only to its own branch's bill.
        sql.AppendLine("   AND p.branch_code COLLATE " & ReportCollationToken & " = b.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN UserMast u")
        sql.AppendLine("    ON b.user_id COLLATE " & ReportCollationToken & " = u.User_Id COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN SC_LOC sc")
        sql.AppendLine("    ON b.loc_code COLLATE " & ReportCollationToken & " = sc.Code COLLATE " & ReportCollationToken)
        ' Each filter is written as '@param IS NULL OR ...' so one batch serves both the
        ' unfiltered and filtered cases; CONVERT(date, ...) strips the time part, so a @todate of
        ' some day includes every payment made during that day.
        sql.AppendLine("WHERE (@fromdate IS NULL OR CONVERT(date, p.sales_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, p.sales_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR p.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ");")
        sql.AppendLine("")
        ' Clustered index on the columns that later joins and date groupings use; temp tables
        ' built by SELECT INTO start without one.
        sql.AppendLine("CREATE CLUSTERED INDEX IX_payments_base ON #payments_base (sales_date, branch_code, BILL_NO);")
        sql.AppendLine("")
        ' Stage 2: the bill headers that count for the report. Transaction lines, bill payments,
        ' bill references and insurance claims are all restricted later to bills present in this
        ' table.
        sql.AppendLine("SELECT")
        sql.AppendLine("    b.bill_no,")
        sql.AppendLine("    b.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    CONVERT(date, b.sales_date) AS sales_date,")
        sql.AppendLine("    ISNULL(b.Amt, 0) AS Amt,")
        sql.AppendLine("    ISNULL(b.Disc_amt, 0) AS Disc_amt,")
        sql.AppendLine("    ISNULL(b.Net_Amt, 0) AS Net_Amt,")
        sql.AppendLine("    ISNULL(b.vat_amt, 0) AS vat_amt,")
        sql.AppendLine("    ISNULL(b.bill_cost, 0) AS bill_cost,")
        sql.AppendLine("    ISNULL(b.round_amt, 0) AS round_amt,")
        ' String columns are turned from NULL into '' here, so downstream comparisons and joins on
        ' customer, bill type, user and location never see NULL.
        sql.AppendLine("    ISNULL(b.Cust_Id, '') COLLATE " & ReportCollationToken & " AS Cust_Id,")
        sql.AppendLine("    ISNULL(b.billType, '') COLLATE " & ReportCollationToken & " AS billType,")
        sql.AppendLine("    ISNULL(b.user_id, '') COLLATE " & ReportCollationToken & " AS user_id,")
        sql.AppendLine("    ISNULL(b.loc_code, '') COLLATE " & ReportCollationToken & " AS loc_code")
        sql.AppendLine("INTO #valid_bills")
        sql.AppendLine("FROM Bill_Mast b")
        sql.AppendLine("WHERE (@fromdate IS NULL OR CONVERT(date, b.sales_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, b.sales_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR b.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        ' A missing status counts as 'P' and a missing cancel flag as not cancelled, so only rows
        ' explicitly marked with another status, or with 'Y', are excluded.
        sql.AppendLine("  AND ISNULL(b.status, 'P') = 'P'")
        sql.AppendLine("  AND ISNULL(b.Cancled, 'N') <> 'Y';")
        sql.AppendLine("")
        ' The receipt column is added to every run as a NULLable int so the later INSERT into
        ' #valid_bill_refs can reference receipt_no whether or not Bill_Mast has a receiptNo
        ' column.
        sql.AppendLine("ALTER TABLE #valid_bills ADD receipt_no int NULL;")
        sql.AppendLine("")
        ' COL_LENGTH returns NULL when the column is absent. The UPDATE goes through sp_executesql
        ' because a direct reference to a missing column of an existing table fails when the whole
        ' batch is compiled, before this IF could skip it; the dynamic string is compiled only
        ' when the branch runs. Without the column, receipt_no stays NULL for every bill.
        sql.AppendLine("IF COL_LENGTH(N'dbo.Bill_Mast', N'receiptNo') IS NOT NULL")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    EXEC sp_executesql N'")
        sql.AppendLine("    UPDATE vb")
        sql.AppendLine("       SET receipt_no = bm.receiptNo")
        sql.AppendLine("    FROM #valid_bills vb")
        sql.AppendLine("    INNER JOIN dbo.Bill_Mast bm")
        sql.AppendLine("        ON vb.bill_no = bm.bill_no")
        ' The collation placeholder also sits inside the dynamic SQL literal; the final Replace
        ' still reaches it, and since valid names contain no quote characters the literal stays
        ' well formed. The trailing ;'; ends the inner UPDATE, closes the N'...' literal and ends
        ' the EXEC.
        sql.AppendLine("       AND vb.branch_code COLLATE " & ReportCollationToken & " = bm.branch_code COLLATE " & ReportCollationToken & ";';")
        sql.AppendLine("END")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_valid_bills ON #valid_bills (sales_date, branch_code, bill_no);")
        sql.AppendLine("")
        ' Built with CREATE TABLE rather than SELECT INTO, so its character columns would
        ' otherwise take tempdb's default collation; the explicit COLLATE keeps them equal to the
        ' other staged tables. With DATABASE_DEFAULT, a temp table column takes the current user
        ' database's collation, not tempdb's.
        sql.AppendLine("CREATE TABLE #valid_bill_refs")
        sql.AppendLine("(")
        sql.AppendLine("    sales_date date NOT NULL,")
        sql.AppendLine("    branch_code varchar(50) COLLATE " & ReportCollationToken & " NOT NULL,")
        sql.AppendLine("    bill_no int NOT NULL,")
        sql.AppendLine("    doc_type varchar(50) COLLATE " & ReportCollationToken & " NOT NULL,")
        sql.AppendLine("    return_sign int NOT NULL,")
        sql.AppendLine("    doc_ref varchar(50) COLLATE " & ReportCollationToken & " NOT NULL")
        sql.AppendLine(");")
        sql.AppendLine("")
        ' First pass: one reference per valid bill using the bill number as text and the bill type
        ' as document type. These refs let doc_adjustment_trans rows, which are matched on branch,
        ' document type and a text reference, be tied back to valid bills.
        sql.AppendLine("INSERT INTO #valid_bill_refs (sales_date, branch_code, bill_no, doc_type, return_sign, doc_ref)")
        sql.AppendLine("SELECT DISTINCT")
        sql.AppendLine("    vb.sales_date,")
        sql.AppendLine("    vb.branch_code,")
        sql.AppendLine("    vb.bill_no,")
        sql.AppendLine("    ISNULL(vb.billType, 'IN') AS doc_type,")
        ' Returns and credit notes (SR, CN) get -1, so adjustments on them are reported with the
        ' opposite sign of those on ordinary bills; every other type gets +1.
        sql.AppendLine("    CASE WHEN ISNULL(vb.billType, 'IN') IN ('SR', 'CN') THEN -1 ELSE 1 END AS return_sign,")
        sql.AppendLine("    CONVERT(varchar(50), vb.bill_no) AS doc_ref")
        sql.AppendLine("FROM #valid_bills vb;")
        sql.AppendLine("")
        ' Second pass: adds the receipt number as an alternative reference for the same bill, so
        ' an adjustment recorded against either number matches.
        sql.AppendLine("INSERT INTO #valid_bill_refs (sales_date, branch_code, bill_no, doc_type, return_sign, doc_ref)")
        sql.AppendLine("SELECT DISTINCT")
        sql.AppendLine("    vb.sales_date,")
        sql.AppendLine("    vb.branch_code,")
        sql.AppendLine("    vb.bill_no,")
        sql.AppendLine("    ISNULL(vb.billType, 'IN') AS doc_type,")
        sql.AppendLine("    CASE WHEN ISNULL(vb.billType, 'IN') IN ('SR', 'CN') THEN -1 ELSE 1 END AS return_sign,")
        sql.AppendLine("    CONVERT(varchar(50), vb.receipt_no) AS doc_ref")
        sql.AppendLine("FROM #valid_bills vb")
        ' Bills with no receipt number (NULL when the column is missing or unset) or a zero
        ' receipt add nothing in this pass.
        sql.AppendLine("WHERE ISNULL(vb.receipt_no, 0) <> 0")
        ' Avoids a duplicate when the receipt number text equals a ref already stored for that
        ' bill; e.g. bill 105 with receipt 105 keeps a single '105' ref, while bill 105 with
        ' receipt 9 ends up with refs '105' and '9'.
        sql.AppendLine("  AND NOT EXISTS (")
        sql.AppendLine("      SELECT 1")
        sql.AppendLine("      FROM #valid_bill_refs existing_ref")
        sql.AppendLine("      WHERE existing_ref.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("        AND existing_ref.bill_no = vb.bill_no")
        sql.AppendLine("        AND existing_ref.doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), vb.receipt_no) COLLATE " & ReportCollationToken)
        sql.AppendLine("  );")
        sql.AppendLine("")
        ' Key order matches the adjustment join on branch, document type and document reference.
        sql.AppendLine("CREATE CLUSTERED INDEX IX_valid_bill_refs ON #valid_bill_refs (branch_code, doc_type, doc_ref);")
        sql.AppendLine("")
        ' Stage 3: payments restricted to valid bills. The daily cash and other sales, the payment
        ' summaries and details, credit pending and the sales-payment part of cash movements all
        ' read from this table.
        sql.AppendLine("SELECT pb.*")
        sql.AppendLine("INTO #valid_bill_payments")
        sql.AppendLine("FROM #payments_base pb")
        sql.AppendLine("INNER JOIN #valid_bills vb")
        sql.AppendLine("    ON pb.BILL_NO = vb.bill_no")
        sql.AppendLine("   AND pb.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken & ";")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_valid_bill_payments ON #valid_bill_payments (sales_date, branch_code, BILL_NO);")
        sql.AppendLine("")
        ' Stage 4: sale and return lines of valid bills only. Each line is dated by its bill's
        ' sales_date, not by any date of its own, so lines group on the same days as their bills.
        sql.AppendLine("SELECT")
        sql.AppendLine("    t.bill_no,")
        sql.AppendLine("    t.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    ISNULL(t.tranid, 0) AS tranid,")
        sql.AppendLine("    vb.sales_date,")
        sql.AppendLine("    t.item_code COLLATE " & ReportCollationToken & " AS item_code,")
        sql.AppendLine("    t.Barcode,")
        sql.AppendLine("    t.Unit,")
        sql.AppendLine("    t.Unit_Name,")
        sql.AppendLine("    ISNULL(t.Unit_Price, 0) AS Unit_Price,")
        sql.AppendLine("    ISNULL(t.Qty, 0) AS Qty,")
        ' A missing factor defaults to 1, so quantity times factor falls back to the raw quantity
        ' rather than to zero.
        sql.AppendLine("    ISNULL(t.factor, 1) AS factor,")
        sql.AppendLine("    ISNULL(t.Net_Price, 0) AS Net_Price,")
        sql.AppendLine("    ISNULL(t.amt_disc, 0) AS amt_disc,")
        sql.AppendLine("    ISNULL(t.Cost, 0) AS Cost,")
        sql.AppendLine("    ISNULL(t.Tran_Type, '') COLLATE " & ReportCollationToken & " AS Tran_Type,")
        sql.AppendLine("    ISNULL(t.sub_tranid, 0) AS sub_tranid,")
        sql.AppendLine("    ISNULL(t.promotion_doc_ref, '') COLLATE " & ReportCollationToken & " AS promotion_doc_ref")
        sql.AppendLine("INTO #valid_transactions")
        sql.AppendLine("FROM Transactions t")
        sql.AppendLine("INNER JOIN #valid_bills vb")
        sql.AppendLine("    ON t.bill_no = vb.bill_no")
        sql.AppendLine("   AND t.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        ' Only SA and SR lines are kept, so later CASE expressions that test for 'SR' treat every
        ' other row as a sale.
        sql.AppendLine("WHERE ISNULL(t.Tran_Type, '') IN ('SA', 'SR');")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_valid_transactions ON #valid_transactions (sales_date, branch_code, item_code);")
        sql.AppendLine("")
        ' Stage 5: complimentary amounts per transaction line, summed over all active
        ' complimentary records of that line; grouping makes each line appear at most once, so
        ' joining it back to #valid_transactions never duplicates lines.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vt.sales_date,")
        sql.AppendLine("    vt.branch_code,")
        sql.AppendLine("    vt.bill_no,")
        sql.AppendLine("    vt.tranid,")
        sql.AppendLine("    SUM(ISNULL(ct.complimentary_amount, 0)) AS complimentary_amount")
        sql.AppendLine("INTO #complimentary_transactions")
        sql.AppendLine("FROM #valid_transactions vt")
        sql.AppendLine("INNER JOIN pos_complimentary_tran ct")
        sql.AppendLine("    ON ct.branch_code COLLATE " & ReportCollationToken & " = vt.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("   AND ct.bill_no = vt.bill_no")
        sql.AppendLine("   AND ct.tranid = vt.tranid")
        ' A missing status counts as ACTIVE; only records explicitly marked otherwise are ignored.
        sql.AppendLine("WHERE ISNULL(ct.status, 'ACTIVE') = 'ACTIVE'")
        sql.AppendLine("GROUP BY vt.sales_date, vt.branch_code, vt.bill_no, vt.tranid;")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_complimentary_transactions ON #complimentary_transactions (sales_date, branch_code, bill_no, tranid);")
        sql.AppendLine("")
        ' Stage 6: voided lines. Unlike sale lines these are not tied to valid bills; they are
        ' filtered directly by date and branch, and the bill join only supplies a fallback date.
        sql.AppendLine("SELECT")
        sql.AppendLine("    tv.bill_no,")
        sql.AppendLine("    tv.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        ' The void is dated by its void time when present and otherwise by its bill's sales date;
        ' e.g. a void with no voidTime on a bill dated some day lands on that day.
        sql.AppendLine("    CONVERT(date, CASE WHEN tv.voidTime IS NULL THEN bm.sales_date ELSE tv.voidTime END) AS sales_date,")
        sql.AppendLine("    ISNULL(tv.Net_Price, 0) AS Net_Price,")
        sql.AppendLine("    ISNULL(tv.Tran_Type, '') COLLATE " & ReportCollationToken & " AS Tran_Type,")
        sql.AppendLine("    ISNULL(tv.sub_tranid, 0) AS sub_tranid")
        sql.AppendLine("INTO #valid_void_transactions")
        sql.AppendLine("FROM TransactionsVoid tv")
        sql.AppendLine("LEFT JOIN Bill_Mast bm")
        sql.AppendLine("    ON tv.bill_no = bm.bill_no")
        sql.AppendLine("   AND tv.branch_code COLLATE " & ReportCollationToken & " = bm.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE ISNULL(tv.Tran_Type, '') = 'V'")
        sql.AppendLine("  AND ISNULL(tv.sub_tranid, 0) = 0")
        ' Rows with neither a void time nor a matching bill date would get a NULL date and never
        ' reach #dates, so they are excluded up front.
        sql.AppendLine("  AND (tv.voidTime IS NOT NULL OR bm.sales_date IS NOT NULL)")
        sql.AppendLine("  AND (@fromdate IS NULL OR CONVERT(date, CASE WHEN tv.voidTime IS NULL THEN bm.sales_date ELSE tv.voidTime END) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, CASE WHEN tv.voidTime IS NULL THEN bm.sales_date ELSE tv.voidTime END) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR tv.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ");")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_valid_void_transactions ON #valid_void_transactions (sales_date, branch_code, bill_no);")
        sql.AppendLine("")
        ' Stage 7: customer receipts in range, one row per receipt, with a cleaned customer code
        ' and a display name.
        sql.AppendLine("SELECT")
        sql.AppendLine("    ct.recipt_no,")
        sql.AppendLine("    ct.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    CONVERT(date, ct.sales_date) AS sales_date,")
        ' Replaces a '/Cust/' segment in three spellings with '/', e.g. 'A/Cust/100' becomes
        ' 'A/100'; other casings pass through unchanged. NormalizeCustomerCode repeats this on the
        ' client and also strips a prefix with no leading slash.
        sql.AppendLine("    REPLACE(REPLACE(REPLACE(ISNULL(ct.code, ''), '/Cust/', '/'), '/cust/', '/'), '/CUST/', '/') COLLATE " & ReportCollationToken & " AS customer_code,")
        ' Name precedence: the receipt's own name, then the customer master name, then the raw
        ' code; NULLIF makes empty strings fall through just like NULL.
        sql.AppendLine("    COALESCE(NULLIF(ct.name COLLATE " & ReportCollationToken & ", ''), NULLIF(c.name COLLATE " & ReportCollationToken & ", ''), ISNULL(ct.code COLLATE " & ReportCollationToken & ", '')) COLLATE " & ReportCollationToken & " AS customer_name,")
        sql.AppendLine("    ISNULL(ct.amt, 0) AS collected_amount,")
        sql.AppendLine("    ISNULL(ct.descr, '') COLLATE " & ReportCollationToken & " AS descr")
        sql.AppendLine("INTO #credit_collections")
        sql.AppendLine("FROM cust_tran ct")
        sql.AppendLine("LEFT JOIN cust_master c")
        sql.AppendLine("    ON ct.code COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE (@fromdate IS NULL OR CONVERT(date, ct.sales_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, ct.sales_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR ct.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ");")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_credit_collections ON #credit_collections (sales_date, branch_code, recipt_no);")
        sql.AppendLine("")
        ' Stage 8: total collected per bill and branch across all receipt details. It is filtered
        ' by branch only, with no date range, so collections made on any date count against a
        ' bill's credit.
        sql.AppendLine("SELECT")
        sql.AppendLine("    d.bill_no,")
        sql.AppendLine("    d.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    SUM(ISNULL(d.amt, 0)) AS collected_amount")
        sql.AppendLine("INTO #credit_bill_collections")
        sql.AppendLine("FROM CUST_TRAN_DETAILS d")
        sql.AppendLine("WHERE (@branch_code IS NULL OR d.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        sql.AppendLine("GROUP BY d.bill_no, d.branch_code;")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_credit_bill_collections ON #credit_bill_collections (branch_code, bill_no);")
        sql.AppendLine("")
        ' Stage 9: cash-in and cash-out entries from pos_pay_trans, used both for the daily
        ' cash_in and cash_out columns and as the third source of cash movements.
        sql.AppendLine("SELECT")
        sql.AppendLine("    CONVERT(date, ppt.sales_date) AS sales_date,")
        sql.AppendLine("    ppt.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    CONVERT(varchar(50), ppt.bill_no) COLLATE " & ReportCollationToken & " AS document_no,")
        ' 'Cash Out' entries are labelled Pay Out and everything else Pay In; since the WHERE
        ' clause admits only Cash In and Cash Out, Pay In always means Cash In.
        sql.AppendLine("    CASE WHEN ppt.pay_type COLLATE " & ReportCollationToken & " = N'Cash Out' COLLATE " & ReportCollationToken & " THEN N'Pay Out' ELSE N'Pay In' END COLLATE " & ReportCollationToken & " AS document_type,")
        sql.AppendLine("    ppt.pay_type COLLATE " & ReportCollationToken & " AS pay_type,")
        sql.AppendLine("    ISNULL(ppt.pay_mode, N'') COLLATE " & ReportCollationToken & " AS pay_mode,")
        sql.AppendLine("    ISNULL(ppt.pay_code, N'') COLLATE " & ReportCollationToken & " AS pay_code,")
        ' Method name precedence: currency name (cash mode only), payment-method name (non-cash
        ' only), the pay master's English name, the pay code, then the pay mode; empty strings are
        ' skipped via NULLIF.
        sql.AppendLine("    COALESCE(NULLIF(cm.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(pm.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(ppm.pay_en_name COLLATE " & ReportCollationToken & ", N''), NULLIF(ppt.pay_code COLLATE " & ReportCollationToken & ", N''), ISNULL(ppt.pay_mode COLLATE " & ReportCollationToken & ", N'')) COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("    CAST(ISNULL(ppt.amt, 0) AS decimal(18,3)) AS raw_amount,")
        ' raw_amount keeps the stored sign for the daily totals, while movement_amount negates
        ' Cash Out so the movement sum nets outflows against inflows; e.g. Cash In 100 and Cash
        ' Out 30 give movements +100 and -30, netting 70.
        sql.AppendLine("    CAST(CASE WHEN ppt.pay_type = N'Cash Out' THEN ISNULL(ppt.amt, 0) * -1 ELSE ISNULL(ppt.amt, 0) END AS decimal(18,3)) AS movement_amount,")
        sql.AppendLine("    ISNULL(ppm.pay_en_name, N'') COLLATE " & ReportCollationToken & " AS descr,")
        sql.AppendLine("    ISNULL(um.User_Name, N'') COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("    ppt.stampdatetime")
        sql.AppendLine("INTO #pos_cash_transactions")
        sql.AppendLine("FROM pos_pay_trans ppt")
        ' The two name lookups are mutually exclusive by pay mode, so at most one of the currency
        ' and payment-method names is filled per row; a NULL pay mode matches only the
        ' payment-method join.
        sql.AppendLine("LEFT JOIN Curr_Master cm")
        sql.AppendLine("    ON ppt.pay_mode = N'Cash'")
        sql.AppendLine("   AND cm.Code COLLATE " & ReportCollationToken & " = ppt.pay_code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN payment_method pm")
        sql.AppendLine("    ON ISNULL(ppt.pay_mode, N'') <> N'Cash'")
        sql.AppendLine("   AND pm.Code COLLATE " & ReportCollationToken & " = ppt.pay_code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN pos_pay_master ppm")
        sql.AppendLine("    ON ppm.pay_id = ppt.pay_id")
        sql.AppendLine("LEFT JOIN UserMast um")
        sql.AppendLine("    ON um.User_Id COLLATE " & ReportCollationToken & " = ppt.user_id COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE ppt.pay_type IN (N'Cash In', N'Cash Out')")
        sql.AppendLine("  AND (@fromdate IS NULL OR CONVERT(date, ppt.sales_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, ppt.sales_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR ppt.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ");")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_pos_cash_transactions ON #pos_cash_transactions (sales_date, branch_code, document_no);")
        sql.AppendLine("")
        ' Stage 10: the distinct days on which any source has activity. UNION removes duplicates,
        ' and the daily summary is driven from this list, so a day with only a void, a receipt or
        ' a cash entry still gets a row with zeros elsewhere. #payments_base is not limited to
        ' valid bills, so a day whose only payments belong to excluded bills also appears.
        sql.AppendLine("SELECT sales_date")
        sql.AppendLine("INTO #dates")
        sql.AppendLine("FROM (")
        sql.AppendLine("    SELECT sales_date FROM #payments_base")
        sql.AppendLine("    UNION")
        sql.AppendLine("    SELECT sales_date FROM #valid_bills")
        sql.AppendLine("    UNION")
        sql.AppendLine("    SELECT sales_date FROM #valid_void_transactions")
        sql.AppendLine("    UNION")
        sql.AppendLine("    SELECT sales_date FROM #complimentary_transactions")
        sql.AppendLine("    UNION")
        sql.AppendLine("    SELECT sales_date FROM #credit_collections")
        sql.AppendLine("    UNION")
        sql.AppendLine("    SELECT sales_date FROM #pos_cash_transactions")
        sql.AppendLine(") d;")
        sql.AppendLine("")
        sql.AppendLine("CREATE CLUSTERED INDEX IX_dates ON #dates (sales_date);")
        sql.AppendLine("")
        ' Result set 0 (MapCompanyInfo): the header row of company and branch details, limited to
        ' one row.
        sql.AppendLine("SELECT")
        sql.AppendLine("    TOP (1)")
        sql.AppendLine("    ISNULL(cm.NAME, '') COLLATE " & ReportCollationToken & " AS company_name,")
        sql.AppendLine("    ISNULL(cm.ARNAME COLLATE " & ReportCollationToken & ", cm.NAME COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS company_name_ar,")
        sql.AppendLine("    ISNULL(cm.TEL, '') COLLATE " & ReportCollationToken & " AS tel,")
        sql.AppendLine("    ISNULL(cm.TEL2, '') COLLATE " & ReportCollationToken & " AS tel2,")
        sql.AppendLine("    ISNULL(cm.MOBILE, '') COLLATE " & ReportCollationToken & " AS mobile,")
        sql.AppendLine("    ISNULL(cm.FAX, '') COLLATE " & ReportCollationToken & " AS fax,")
        sql.AppendLine("    ISNULL(cm.BOBOX, '') COLLATE " & ReportCollationToken & " AS pobox,")
        sql.AppendLine("    ISNULL(cm.CITY, '') COLLATE " & ReportCollationToken & " AS city,")
        sql.AppendLine("    ISNULL(cm.COUNTRY, '') COLLATE " & ReportCollationToken & " AS country,")
        ' Falls back to the requested branch code when the branch row has none; the LEFT JOIN to
        ' COMPANY_MASTER means a branch without a company still returns a row with empty company
        ' fields.
        sql.AppendLine("    ISNULL(sb.branch_code COLLATE " & ReportCollationToken & ", @branch_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    ISNULL(sb.branch_name, '') COLLATE " & ReportCollationToken & " AS branch_name")
        sql.AppendLine("FROM sys_branch_master sb")
        sql.AppendLine("LEFT JOIN COMPANY_MASTER cm")
        sql.AppendLine("    ON sb.company_code COLLATE " & ReportCollationToken & " = cm.CODE COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE (@branch_code IS NULL OR sb.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        ' Puts the requested branch first. When @branch_code is NULL the comparison is unknown for
        ' every row, all rows sort as 1, and the alphabetically first branch code is chosen.
        sql.AppendLine("ORDER BY CASE WHEN sb.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & " THEN 0 ELSE 1 END, sb.branch_code;")
        sql.AppendLine("")
        ' Result set 1 (MapDailySummary): one row per day from #dates, ordered by date, with every
        ' measure defaulting to 0 when its source has nothing for that day.
        sql.AppendLine("SELECT")
        sql.AppendLine("    d.sales_date,")
        ' Earliest start time and latest end time recorded in day_end_master for that day,
        ' formatted with style 120 and cut to 19 characters (yyyy-mm-dd hh:mi:ss); a day without
        ' such rows yields NULL, which the mapper reads as an empty string. These lookups are not
        ' branch-filtered.
        sql.AppendLine("    CONVERT(varchar(19), (SELECT TOP (1) tstart FROM day_end_master WHERE CONVERT(date, day_end_date) = d.sales_date ORDER BY tstart), 120) AS tstart,")
        sql.AppendLine("    CONVERT(varchar(19), (SELECT TOP (1) tend FROM day_end_master WHERE CONVERT(date, day_end_date) = d.sales_date ORDER BY tend DESC), 120) AS tend,")
        sql.AppendLine("    ISNULL(bd.gross_sales, 0) AS gross_sales,")
        sql.AppendLine("    ISNULL(bd.net_sales, 0) AS net_sales,")
        sql.AppendLine("    ISNULL(pd.cash_sales, 0) AS cash_sales,")
        sql.AppendLine("    ISNULL(pd.other_sales, 0) AS other_sales,")
        sql.AppendLine("    ISNULL(cc.credit_customer, 0) AS credit_customer,")
        sql.AppendLine("    ISNULL(cf.cash_in, 0) AS cash_in,")
        sql.AppendLine("    ISNULL(cf.cash_out, 0) AS cash_out,")
        sql.AppendLine("    ISNULL(bd.discount, 0) AS discount,")
        sql.AppendLine("    ISNULL(td.line_discount, 0) AS line_discount,")
        sql.AppendLine("    ISNULL(cd.complimentary_count, 0) AS complimentary_count,")
        sql.AppendLine("    ISNULL(cd.complimentary_amount, 0) AS complimentary_amount,")
        sql.AppendLine("    ISNULL(td.sales_return, 0) AS sales_return,")
        sql.AppendLine("    ISNULL(vd.sales_void, 0) AS sales_void,")
        sql.AppendLine("    ISNULL(bd.vat, 0) AS vat,")
        sql.AppendLine("    ISNULL(bd.rounding, 0) AS rounding,")
        sql.AppendLine("    ISNULL(bd.total_cost, 0) AS total_cost,")
        sql.AppendLine("    ISNULL(bd.bill_count, 0) AS bill_count,")
        sql.AppendLine("    ISNULL(pd.new_gift_card, 0) AS new_gift_card,")
        sql.AppendLine("    ISNULL(pd.recharge_gift_card, 0) AS recharge_gift_card")
        ' Every derived table below groups by sales_date, so each contributes at most one row per
        ' day and the LEFT JOINs cannot multiply rows.
        sql.AppendLine("FROM #dates d")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        ' Cash and other sales take PAYMENTGIVEN from ordinary payments (empty PAYTYPE) and from
        ' gift-card generation and recharge; other PAYTYPE values are left out. PAYMODETYPE 'C'
        ' counts as cash, 'O' as other, and any other code in neither column.
        sql.AppendLine("        SUM(CASE WHEN PAYMODETYPE = 'C' AND PAYTYPE IN ('', 'Generate Gift Card', 'Recharge Gift Card') THEN PAYMENTGIVEN ELSE 0 END) AS cash_sales,")
        sql.AppendLine("        SUM(CASE WHEN PAYMODETYPE = 'O' AND PAYTYPE IN ('', 'Generate Gift Card', 'Recharge Gift Card') THEN PAYMENTGIVEN ELSE 0 END) AS other_sales,")
        ' Gift-card amounts are not filtered by PAYMODETYPE here; where that type is 'C' or 'O'
        ' the same amounts are also inside cash_sales or other_sales above, so these two columns
        ' are a breakdown, not an addition.
        sql.AppendLine("        SUM(CASE WHEN PAYTYPE = 'Generate Gift Card' THEN PAYMENTGIVEN ELSE 0 END) AS new_gift_card,")
        sql.AppendLine("        SUM(CASE WHEN PAYTYPE = 'Recharge Gift Card' THEN PAYMENTGIVEN ELSE 0 END) AS recharge_gift_card")
        sql.AppendLine("    FROM #valid_bill_payments")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") pd ON d.sales_date = pd.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        sql.AppendLine("        SUM(collected_amount) AS credit_customer")
        sql.AppendLine("    FROM #credit_collections")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") cc ON d.sales_date = cc.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        ' Both columns sum raw_amount rather than the signed movement_amount, so cash_out is
        ' reported with the sign it is stored with, side by side with cash_in.
        sql.AppendLine("        SUM(CASE WHEN pay_type = N'Cash In' THEN raw_amount ELSE 0 END) AS cash_in,")
        sql.AppendLine("        SUM(CASE WHEN pay_type = N'Cash Out' THEN raw_amount ELSE 0 END) AS cash_out")
        sql.AppendLine("    FROM #pos_cash_transactions")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") cf ON d.sales_date = cf.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        ' Counts valid bill headers for the day; returns and credit notes pass the #valid_bills
        ' filter too and are counted.
        sql.AppendLine("        COUNT(*) AS bill_count,")
        sql.AppendLine("        SUM(Amt) AS gross_sales,")
        sql.AppendLine("        SUM(Net_Amt) AS net_sales,")
        sql.AppendLine("        SUM(Disc_amt) AS discount,")
        sql.AppendLine("        SUM(vat_amt) AS vat,")
        sql.AppendLine("        SUM(round_amt) AS rounding,")
        sql.AppendLine("        SUM(bill_cost) AS total_cost")
        sql.AppendLine("    FROM #valid_bills")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") bd ON d.sales_date = bd.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        vt.sales_date,")
        ' A line's discount is counted only when no complimentary record exists for it; lines with
        ' complimentary records show up under complimentary_amount instead.
        sql.AppendLine("        SUM(CASE WHEN ct.tranid IS NULL THEN vt.amt_disc ELSE 0 END) AS line_discount,")
        ' Returns are summed as the absolute Net_Price of top-level SR lines, so the figure is
        ' positive whether the source stores return amounts as negative or positive.
        sql.AppendLine("        SUM(CASE WHEN vt.Tran_Type = 'SR' AND vt.sub_tranid = 0 THEN ABS(vt.Net_Price) ELSE 0 END) AS sales_return")
        sql.AppendLine("    FROM #valid_transactions vt")
        sql.AppendLine("    LEFT JOIN #complimentary_transactions ct")
        sql.AppendLine("        ON ct.branch_code COLLATE " & ReportCollationToken & " = vt.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND ct.bill_no = vt.bill_no")
        sql.AppendLine("       AND ct.tranid = vt.tranid")
        sql.AppendLine("    GROUP BY vt.sales_date")
        sql.AppendLine(") td ON d.sales_date = td.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        sql.AppendLine("        COUNT(*) AS complimentary_count,")
        sql.AppendLine("        SUM(complimentary_amount) AS complimentary_amount")
        sql.AppendLine("    FROM #complimentary_transactions")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") cd ON d.sales_date = cd.sales_date")
        sql.AppendLine("LEFT JOIN (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        sales_date,")
        ' Voids are summed as absolute values too, giving a positive total regardless of the
        ' stored sign.
        sql.AppendLine("        SUM(ABS(Net_Price)) AS sales_void")
        sql.AppendLine("    FROM #valid_void_transactions")
        sql.AppendLine("    GROUP BY sales_date")
        sql.AppendLine(") vd ON d.sales_date = vd.sales_date")
        sql.AppendLine("ORDER BY d.sales_date;")
        sql.AppendLine("")
        ' Result set 2 (MapPaymentSummary): sales payments grouped by Cash or Other, method name
        ' and rate. Cash names come from Curr_Master and other names from payment_method; a code
        ' with no master row yields a NULL name that groups on its own.
        sql.AppendLine("SELECT")
        sql.AppendLine("    CASE WHEN vbp.PAYMODETYPE COLLATE " & ReportCollationToken & " = 'C' COLLATE " & ReportCollationToken & " THEN 'Cash' ELSE 'Other' END COLLATE " & ReportCollationToken & " AS method_type,")
        sql.AppendLine("    ISNULL(cm.Name COLLATE " & ReportCollationToken & ", pm.Name COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("    ISNULL(vbp.RATE, 0) AS rate,")
        sql.AppendLine("    SUM(vbp.PAYMENTGIVEN) AS amount")
        sql.AppendLine("FROM #valid_bill_payments vbp")
        sql.AppendLine("LEFT JOIN Curr_Master cm")
        sql.AppendLine("    ON vbp.PAYMODETYPE = 'C'")
        sql.AppendLine("   AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = cm.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN payment_method pm")
        sql.AppendLine("    ON vbp.PAYMODETYPE = 'O'")
        sql.AppendLine("   AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = pm.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE vbp.PAYTYPE IN ('', 'Generate Gift Card', 'Recharge Gift Card')")
        ' GROUP BY repeats the full expressions, COLLATE included, because SQL Server does not
        ' allow grouping by SELECT aliases; any change to the select expressions must be mirrored
        ' here.
        sql.AppendLine("GROUP BY CASE WHEN vbp.PAYMODETYPE COLLATE " & ReportCollationToken & " = 'C' COLLATE " & ReportCollationToken & " THEN 'Cash' ELSE 'Other' END COLLATE " & ReportCollationToken & ", ISNULL(cm.Name COLLATE " & ReportCollationToken & ", pm.Name COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & ", ISNULL(vbp.RATE, 0)")
        sql.AppendLine("ORDER BY method_type, method_name, rate;")
        sql.AppendLine("")
        ' Result set 3 (MapPaymentDetails): the same payments ungrouped, one row per payment line,
        ' with the same method classification and PAYTYPE filter as the summary.
        sql.AppendLine("SELECT")
        sql.AppendLine("    CASE WHEN vbp.PAYMODETYPE COLLATE " & ReportCollationToken & " = 'C' COLLATE " & ReportCollationToken & " THEN 'Cash' ELSE 'Other' END COLLATE " & ReportCollationToken & " AS method_type,")
        sql.AppendLine("    ISNULL(cm.Name COLLATE " & ReportCollationToken & ", pm.Name COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("    ISNULL(vbp.BILL_NO, 0) AS bill_no,")
        sql.AppendLine("    vbp.PAYTYPE,")
        sql.AppendLine("    ISNULL(vbp.PAYMENTGIVEN, 0) AS payment_given,")
        sql.AppendLine("    ISNULL(vbp.PAYamt, 0) AS pay_amt,")
        sql.AppendLine("    ISNULL(vbp.PAYFCAMT, 0) AS pay_fcamt,")
        sql.AppendLine("    ISNULL(vbp.RATE, 0) AS rate,")
        sql.AppendLine("    vbp.sales_date,")
        sql.AppendLine("    vbp.stampdatetime,")
        ' Card numbers get the same '/Cust/' replacement as customer codes elsewhere in the batch.
        sql.AppendLine("    REPLACE(REPLACE(REPLACE(ISNULL(vbp.card_no, ''), '/Cust/', '/'), '/cust/', '/'), '/CUST/', '/') AS card_no,")
        sql.AppendLine("    ISNULL(vbp.BALANCE, 0) AS balance_amt,")
        sql.AppendLine("    ISNULL(vbp.sales_man, '') AS sales_man,")
        sql.AppendLine("    ISNULL(vbp.User_Name, '') AS user_name,")
        sql.AppendLine("    ISNULL(vbp.location_name, '') AS location_name")
        sql.AppendLine("FROM #valid_bill_payments vbp")
        sql.AppendLine("LEFT JOIN Curr_Master cm")
        sql.AppendLine("    ON vbp.PAYMODETYPE = 'C'")
        sql.AppendLine("   AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = cm.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN payment_method pm")
        sql.AppendLine("    ON vbp.PAYMODETYPE = 'O'")
        sql.AppendLine("   AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = pm.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE vbp.PAYTYPE IN ('', 'Generate Gift Card', 'Recharge Gift Card')")
        sql.AppendLine("ORDER BY vbp.sales_date, vbp.BILL_NO, method_name;")
        sql.AppendLine("")
        ' Result set 4 (MapItemSummary): top-level lines grouped by item, with item and group
        ' names from the stock master; items missing from the master show their code as the name
        ' and an empty group.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vt.item_code COLLATE " & ReportCollationToken & " AS item_code,")
        sql.AppendLine("    ISNULL(sm.Name COLLATE " & ReportCollationToken & ", vt.item_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS item_name,")
        sql.AppendLine("    ISNULL(sg.Name, '') COLLATE " & ReportCollationToken & " AS group_name,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SA' THEN ABS(vt.Qty * vt.factor) ELSE 0 END) AS sales_qty,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN ABS(vt.Qty * vt.factor) ELSE 0 END) AS return_qty,")
        ' Quantities are taken as absolute values and given a sign by line type, so source sign
        ' conventions do not matter; e.g. an SA line of Qty 2, factor 6 and an SR line of Qty -1,
        ' factor 6 give sales_qty 12, return_qty 6 and net_qty 6.
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Qty * vt.factor) ELSE ABS(vt.Qty * vt.factor) END) AS net_qty,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SA' THEN ABS(vt.Net_Price) ELSE 0 END) AS gross_sales,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN ABS(vt.Net_Price) ELSE 0 END) AS return_amount,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Net_Price) ELSE ABS(vt.Net_Price) END) AS net_sales,")
        ' Net cost is unit cost times quantity times factor, positive for sales and negative for
        ' returns; e.g. Cost 1.5 on the two lines above gives 18 - 9 = 9.
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Cost * vt.Qty * vt.factor) ELSE ABS(vt.Cost * vt.Qty * vt.factor) END) AS net_cost")
        sql.AppendLine("FROM #valid_transactions vt")
        sql.AppendLine("LEFT JOIN SC_MAST sm")
        sql.AppendLine("    ON vt.item_code COLLATE " & ReportCollationToken & " = sm.code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN SC_GROUPS sg")
        sql.AppendLine("    ON sm.GROUP_A COLLATE " & ReportCollationToken & " = sg.CODE COLLATE " & ReportCollationToken)
        ' Only top-level lines (sub_tranid 0) are summed; lines with any other sub_tranid are left
        ' out of the item totals.
        sql.AppendLine("WHERE vt.sub_tranid = 0")
        sql.AppendLine("GROUP BY vt.item_code COLLATE " & ReportCollationToken & ", ISNULL(sm.Name COLLATE " & ReportCollationToken & ", vt.item_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & ", ISNULL(sg.Name, '') COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY net_sales DESC, item_name;")
        sql.AppendLine("")
        ' Result set 5 (MapGroupSummary): the same measures and rules as the item summary, grouped
        ' by item group instead.
        sql.AppendLine("SELECT")
        sql.AppendLine("    ISNULL(sm.GROUP_A, '') COLLATE " & ReportCollationToken & " AS group_code,")
        ' Items whose group has no SC_GROUPS row, or that have no stock master row at all, are
        ' gathered under 'Unassigned'; the latter also get an empty group code.
        sql.AppendLine("    ISNULL(sg.Name, 'Unassigned') COLLATE " & ReportCollationToken & " AS group_name,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SA' THEN ABS(vt.Qty * vt.factor) ELSE 0 END) AS sales_qty,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN ABS(vt.Qty * vt.factor) ELSE 0 END) AS return_qty,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Qty * vt.factor) ELSE ABS(vt.Qty * vt.factor) END) AS net_qty,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SA' THEN ABS(vt.Net_Price) ELSE 0 END) AS gross_sales,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN ABS(vt.Net_Price) ELSE 0 END) AS return_amount,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Net_Price) ELSE ABS(vt.Net_Price) END) AS net_sales,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Cost * vt.Qty * vt.factor) ELSE ABS(vt.Cost * vt.Qty * vt.factor) END) AS net_cost")
        sql.AppendLine("FROM #valid_transactions vt")
        sql.AppendLine("LEFT JOIN SC_MAST sm")
        sql.AppendLine("    ON vt.item_code COLLATE " & ReportCollationToken & " = sm.code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN SC_GROUPS sg")
        sql.AppendLine("    ON sm.GROUP_A COLLATE " & ReportCollationToken & " = sg.CODE COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE vt.sub_tranid = 0")
        sql.AppendLine("GROUP BY ISNULL(sm.GROUP_A, '') COLLATE " & ReportCollationToken & ", ISNULL(sg.Name, 'Unassigned') COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY net_sales DESC, group_name;")
        sql.AppendLine("")
        ' Result set 6 (MapSalesDetails): one row per valid bill with its customer, user and
        ' location names, ordered by date and bill number.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vb.sales_date,")
        sql.AppendLine("    vb.bill_no,")
        sql.AppendLine("    vb.billType COLLATE " & ReportCollationToken & " AS bill_type,")
        sql.AppendLine("    ISNULL(c.name, '') COLLATE " & ReportCollationToken & " AS customer_name,")
        sql.AppendLine("    ISNULL(u.User_Name, '') COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("    ISNULL(sc.Name, '') COLLATE " & ReportCollationToken & " AS location_name,")
        sql.AppendLine("    vb.Amt AS gross_sales,")
        sql.AppendLine("    vb.Disc_amt AS discount,")
        sql.AppendLine("    vb.vat_amt AS vat_amount,")
        sql.AppendLine("    vb.round_amt AS rounding_amount,")
        sql.AppendLine("    vb.Net_Amt AS net_sales")
        sql.AppendLine("FROM #valid_bills vb")
        sql.AppendLine("LEFT JOIN cust_master c")
        sql.AppendLine("    ON vb.Cust_Id COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN UserMast u")
        sql.AppendLine("    ON vb.user_id COLLATE " & ReportCollationToken & " = u.User_Id COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN SC_LOC sc")
        sql.AppendLine("    ON vb.loc_code COLLATE " & ReportCollationToken & " = sc.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY vb.sales_date, vb.bill_no;")
        sql.AppendLine("")
        ' Result set 7 (MapExpenseSummary): expense documents grouped by expense code and resolved
        ' name; they are limited only by date, branch and status, not by POS bills.
        sql.AppendLine("SELECT")
        sql.AppendLine("    ISNULL(e.expense_code, '') COLLATE " & ReportCollationToken & " AS expense_code,")
        ' Name precedence: expense master name, account name, the account reference, then
        ' 'Unassigned'; empty strings fall through.
        sql.AppendLine("    COALESCE(NULLIF(em.expense_name COLLATE " & ReportCollationToken & ", ''), NULLIF(am.acc_name COLLATE " & ReportCollationToken & ", ''), NULLIF(e.expense_acc_ref COLLATE " & ReportCollationToken & ", ''), 'Unassigned') COLLATE " & ReportCollationToken & " AS expense_name,")
        sql.AppendLine("    COUNT(*) AS doc_count,")
        ' Net amount prefers the stored amount without VAT and otherwise derives it; e.g. amt 115,
        ' vat_amt 15 and no amt_without_vat give 100.
        sql.AppendLine("    SUM(ISNULL(e.amt_without_vat, ISNULL(e.amt, 0) - ISNULL(e.vat_amt, 0))) AS net_amount,")
        sql.AppendLine("    SUM(ISNULL(e.vat_amt, 0)) AS vat_amount,")
        sql.AppendLine("    SUM(ISNULL(e.amt, 0)) AS total_amount")
        sql.AppendLine("FROM acc_expenses_trans e")
        sql.AppendLine("LEFT JOIN acc_expenses_master em")
        sql.AppendLine("    ON e.expense_code COLLATE " & ReportCollationToken & " = em.expense_ref COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN acc_master am")
        sql.AppendLine("    ON e.expense_acc_ref COLLATE " & ReportCollationToken & " = am.acc_ref COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE (@fromdate IS NULL OR CONVERT(date, e.doc_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, e.doc_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR e.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        ' A missing status counts as 'P'; only documents marked 'D' are excluded.
        sql.AppendLine("  AND ISNULL(e.status, 'P') <> 'D'")
        sql.AppendLine("GROUP BY ISNULL(e.expense_code, '') COLLATE " & ReportCollationToken & ", COALESCE(NULLIF(em.expense_name COLLATE " & ReportCollationToken & ", ''), NULLIF(am.acc_name COLLATE " & ReportCollationToken & ", ''), NULLIF(e.expense_acc_ref COLLATE " & ReportCollationToken & ", ''), 'Unassigned') COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY total_amount DESC, expense_name;")
        sql.AppendLine("")
        ' Result set 8 (MapExpenseDetails): the same expense documents listed one by one, with the
        ' same filters and name rules as the summary so the two agree.
        sql.AppendLine("SELECT")
        sql.AppendLine("    CONVERT(date, e.doc_date) AS doc_date,")
        sql.AppendLine("    ISNULL(e.doc_ref, '') COLLATE " & ReportCollationToken & " AS doc_ref,")
        sql.AppendLine("    ISNULL(e.expense_code, '') COLLATE " & ReportCollationToken & " AS expense_code,")
        sql.AppendLine("    COALESCE(NULLIF(em.expense_name COLLATE " & ReportCollationToken & ", ''), NULLIF(am.acc_name COLLATE " & ReportCollationToken & ", ''), NULLIF(e.expense_acc_ref COLLATE " & ReportCollationToken & ", ''), 'Unassigned') COLLATE " & ReportCollationToken & " AS expense_name,")
        sql.AppendLine("    ISNULL(e.descr, '') COLLATE " & ReportCollationToken & " AS descr,")
        sql.AppendLine("    ISNULL(u.User_Name, '') COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("    ISNULL(e.amt_without_vat, ISNULL(e.amt, 0) - ISNULL(e.vat_amt, 0)) AS net_amount,")
        sql.AppendLine("    ISNULL(e.vat_amt, 0) AS vat_amount,")
        sql.AppendLine("    ISNULL(e.amt, 0) AS total_amount")
        sql.AppendLine("FROM acc_expenses_trans e")
        sql.AppendLine("LEFT JOIN acc_expenses_master em")
        sql.AppendLine("    ON e.expense_code COLLATE " & ReportCollationToken & " = em.expense_ref COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN acc_master am")
        sql.AppendLine("    ON e.expense_acc_ref COLLATE " & ReportCollationToken & " = am.acc_ref COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN UserMast u")
        sql.AppendLine("    ON e.user_id COLLATE " & ReportCollationToken & " = u.User_Id COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE (@fromdate IS NULL OR CONVERT(date, e.doc_date) >= @fromdate)")
        sql.AppendLine("  AND (@todate IS NULL OR CONVERT(date, e.doc_date) <= @todate)")
        sql.AppendLine("  AND (@branch_code IS NULL OR e.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        sql.AppendLine("  AND ISNULL(e.status, 'P') <> 'D'")
        sql.AppendLine("ORDER BY e.doc_date, e.doc_ref;")
        sql.AppendLine("")
        ' Stage 11: bills paid on customer credit that still have a balance. Each bill's credit is
        ' summed from its credit payment lines and reduced by everything collected against it in
        ' #credit_bill_collections.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vbp.sales_date,")
        sql.AppendLine("    vbp.BILL_NO AS bill_no,")
        sql.AppendLine("    vbp.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("    REPLACE(REPLACE(REPLACE(ISNULL(vbp.card_no, ''), '/Cust/', '/'), '/cust/', '/'), '/CUST/', '/') COLLATE " & ReportCollationToken & " AS customer_code,")
        sql.AppendLine("    ISNULL(c.name, '') COLLATE " & ReportCollationToken & " AS customer_name,")
        ' Per payment line the credit amount is PAYamt when non-zero, otherwise PAYMENTGIVEN; e.g.
        ' a line with PAYamt 0 and PAYMENTGIVEN 50 contributes 50.
        sql.AppendLine("    SUM(CASE WHEN ISNULL(vbp.PAYamt, 0) <> 0 THEN ISNULL(vbp.PAYamt, 0) ELSE ISNULL(vbp.PAYMENTGIVEN, 0) END) AS credit_amount,")
        sql.AppendLine("    ISNULL(paid.collected_amount, 0) AS collected_amount,")
        sql.AppendLine("    SUM(CASE WHEN ISNULL(vbp.PAYamt, 0) <> 0 THEN ISNULL(vbp.PAYamt, 0) ELSE ISNULL(vbp.PAYMENTGIVEN, 0) END) - ISNULL(paid.collected_amount, 0) AS pending_amount")
        sql.AppendLine("INTO #credit_pending")
        sql.AppendLine("FROM #valid_bill_payments vbp")
        ' The customer is looked up by the raw card number, before any '/Cust/' replacement.
        sql.AppendLine("LEFT JOIN cust_master c")
        sql.AppendLine("    ON vbp.card_no COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN #credit_bill_collections paid")
        sql.AppendLine("    ON vbp.BILL_NO = paid.bill_no")
        sql.AppendLine("   AND vbp.branch_code COLLATE " & ReportCollationToken & " = paid.branch_code COLLATE " & ReportCollationToken)
        ' Only payments in mode 'CUS' with an empty PAYTYPE count as credit sales.
        sql.AppendLine("WHERE ISNULL(vbp.PAYMODE, '') = 'CUS'")
        sql.AppendLine("  AND ISNULL(vbp.PAYTYPE, '') = ''")
        ' The collected amount sits in the grouping so it can be used outside an aggregate;
        ' #credit_bill_collections has one row per bill and branch, so it never splits a bill's
        ' group.
        sql.AppendLine("GROUP BY vbp.sales_date, vbp.BILL_NO, vbp.branch_code, ISNULL(vbp.card_no, ''), ISNULL(c.name, ''), ISNULL(paid.collected_amount, 0)")
        ' Keeps only bills with something left to collect; e.g. credit 50 with 20 collected leaves
        ' 30 and is kept, while 50 collected leaves 0 and drops out, as does any overpaid bill.
        sql.AppendLine("HAVING SUM(CASE WHEN ISNULL(vbp.PAYamt, 0) <> 0 THEN ISNULL(vbp.PAYamt, 0) ELSE ISNULL(vbp.PAYMENTGIVEN, 0) END) - ISNULL(paid.collected_amount, 0) > 0;")
        sql.AppendLine("")
        ' Result set 9 (MapCreditPendingSummary): pending bills rolled up per customer code and
        ' name.
        sql.AppendLine("SELECT")
        sql.AppendLine("    customer_code,")
        sql.AppendLine("    customer_name,")
        sql.AppendLine("    COUNT(*) AS bill_count,")
        sql.AppendLine("    SUM(credit_amount) AS credit_amount,")
        sql.AppendLine("    SUM(collected_amount) AS collected_amount,")
        sql.AppendLine("    SUM(pending_amount) AS pending_amount")
        sql.AppendLine("FROM #credit_pending")
        sql.AppendLine("GROUP BY customer_code, customer_name")
        sql.AppendLine("ORDER BY pending_amount DESC, customer_name;")
        sql.AppendLine("")
        ' Result set 10 (MapCreditPendingDetails): each pending bill, ordered by date and bill
        ' number.
        sql.AppendLine("SELECT")
        sql.AppendLine("    sales_date,")
        sql.AppendLine("    bill_no,")
        sql.AppendLine("    customer_code,")
        sql.AppendLine("    customer_name,")
        sql.AppendLine("    credit_amount,")
        sql.AppendLine("    collected_amount,")
        sql.AppendLine("    pending_amount")
        sql.AppendLine("FROM #credit_pending")
        sql.AppendLine("ORDER BY sales_date, bill_no;")
        sql.AppendLine("")
        ' Result set 11 (MapCreditCollectionSummary): receipts in range per customer, with receipt
        ' count and total collected.
        sql.AppendLine("SELECT")
        sql.AppendLine("    customer_code,")
        sql.AppendLine("    customer_name,")
        sql.AppendLine("    COUNT(*) AS receipt_count,")
        sql.AppendLine("    SUM(collected_amount) AS collected_amount")
        sql.AppendLine("FROM #credit_collections")
        sql.AppendLine("GROUP BY customer_code, customer_name")
        sql.AppendLine("ORDER BY collected_amount DESC, customer_name;")
        sql.AppendLine("")
        ' Result set 12 (MapCreditCollectionDetails): receipts expanded to their per-bill
        ' allocations. A receipt with several detail rows appears once per bill; one without
        ' details appears once with bill number 0.
        sql.AppendLine("SELECT")
        sql.AppendLine("    cc.sales_date,")
        sql.AppendLine("    cc.recipt_no,")
        sql.AppendLine("    ISNULL(d.bill_no, 0) AS bill_no,")
        sql.AppendLine("    cc.customer_code,")
        sql.AppendLine("    cc.customer_name,")
        sql.AppendLine("    cc.descr,")
        ' Uses the allocated amount when a detail row exists and the whole receipt amount
        ' otherwise.
        sql.AppendLine("    ISNULL(d.amt, cc.collected_amount) AS collected_amount")
        sql.AppendLine("FROM #credit_collections cc")
        sql.AppendLine("LEFT JOIN CUST_TRAN_DETAILS d")
        sql.AppendLine("    ON cc.recipt_no = d.recipt_no")
        sql.AppendLine("   AND cc.branch_code COLLATE " & ReportCollationToken & " = d.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY cc.sales_date, cc.recipt_no, d.bill_no;")
        sql.AppendLine("")
        ' Result sets 13 and 14 (insurance summary and details). Each of the three branches
        ' returns exactly two result sets with the same column names, so the table indexes
        ' BuildModel relies on stay fixed whether or not the claim tables exist.
        sql.AppendLine("IF OBJECT_ID(N'dbo.cl_insurance_claim_detail', N'U') IS NULL")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        CAST(0 AS int) AS ins_com_id,")
        sql.AppendLine("        CAST('' AS varchar(200)) COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        CAST('' AS varchar(30)) COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        CAST(0 AS int) AS claim_count,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS insurance_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS accepted_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS rejected_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS paid_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS balance_amount")
        ' WHERE 1 = 0 returns no rows but still delivers a typed result set, so the DataSet gets
        ' an empty table at this index.
        sql.AppendLine("    WHERE 1 = 0;")
        sql.AppendLine("")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        CAST(NULL AS datetime) AS invoice_date,")
        sql.AppendLine("        CAST(NULL AS datetime) AS due_date,")
        sql.AppendLine("        CAST(0 AS int) AS claim_detail_id,")
        sql.AppendLine("        CAST(0 AS int) AS bill_no,")
        sql.AppendLine("        CAST('' AS varchar(200)) COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        CAST('' AS varchar(200)) COLLATE " & ReportCollationToken & " AS patient_name,")
        sql.AppendLine("        CAST('' AS varchar(30)) COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS insurance_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS accepted_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS rejected_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS paid_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS balance_amount")
        sql.AppendLine("    WHERE 1 = 0;")
        sql.AppendLine("END")
        ' Claim detail table present but company master absent: same figures, with an empty
        ' insurance company name.
        sql.AppendLine("ELSE IF OBJECT_ID(N'dbo.cl_insurance_company_master', N'U') IS NULL")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        d.ins_com_id,")
        sql.AppendLine("        CAST('' AS varchar(200)) COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        COUNT(*) AS claim_count,")
        sql.AppendLine("        SUM(ISNULL(d.insurance_amt, 0)) AS insurance_amount,")
        sql.AppendLine("        SUM(ISNULL(d.accepted_amt, 0)) AS accepted_amount,")
        ' Rejected amount includes write-offs; e.g. rejected 40 and write-off 10 report 50. The
        ' detail queries apply the same sum.
        sql.AppendLine("        SUM(ISNULL(d.rejected_amt, 0) + ISNULL(d.writeoff_amt, 0)) AS rejected_amount,")
        sql.AppendLine("        SUM(ISNULL(d.paid_amt, 0)) AS paid_amount,")
        sql.AppendLine("        SUM(ISNULL(d.balance_amt, 0)) AS balance_amount")
        sql.AppendLine("    FROM dbo.cl_insurance_claim_detail d")
        sql.AppendLine("    INNER JOIN #valid_bills vb")
        ' Claims link to valid bills by matching their text reference to the bill number's text
        ' and their branch, so only claims on bills in the report range are counted.
        sql.AppendLine("        ON d.doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), vb.bill_no) COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND d.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    GROUP BY d.ins_com_id, ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken)
        sql.AppendLine("    ORDER BY insurance_company, claim_status;")
        sql.AppendLine("")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        d.invoice_date,")
        sql.AppendLine("        d.due_date,")
        sql.AppendLine("        d.claim_detail_id,")
        ' The join has already required doc_ref to equal the text of an int bill number, so the
        ' conversion back to int only meets values that matched.
        sql.AppendLine("        CONVERT(int, d.doc_ref) AS bill_no,")
        sql.AppendLine("        CAST('' AS varchar(200)) COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        ISNULL(c.name, '') COLLATE " & ReportCollationToken & " AS patient_name,")
        sql.AppendLine("        ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        ISNULL(d.insurance_amt, 0) AS insurance_amount,")
        sql.AppendLine("        ISNULL(d.accepted_amt, 0) AS accepted_amount,")
        sql.AppendLine("        ISNULL(d.rejected_amt, 0) + ISNULL(d.writeoff_amt, 0) AS rejected_amount,")
        sql.AppendLine("        ISNULL(d.paid_amt, 0) AS paid_amount,")
        sql.AppendLine("        ISNULL(d.balance_amt, 0) AS balance_amount")
        sql.AppendLine("    FROM dbo.cl_insurance_claim_detail d")
        sql.AppendLine("    INNER JOIN #valid_bills vb")
        sql.AppendLine("        ON d.doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), vb.bill_no) COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND d.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN cust_master c")
        sql.AppendLine("        ON d.patient_cust_code COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("    ORDER BY d.invoice_date, d.doc_ref, d.claim_detail_id;")
        sql.AppendLine("END")
        ' Both claim tables present: insurance company names come from the company master's
        ' English name.
        sql.AppendLine("ELSE")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        d.ins_com_id,")
        sql.AppendLine("        ISNULL(i.ins_en_name, '') COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        COUNT(*) AS claim_count,")
        sql.AppendLine("        SUM(ISNULL(d.insurance_amt, 0)) AS insurance_amount,")
        sql.AppendLine("        SUM(ISNULL(d.accepted_amt, 0)) AS accepted_amount,")
        sql.AppendLine("        SUM(ISNULL(d.rejected_amt, 0) + ISNULL(d.writeoff_amt, 0)) AS rejected_amount,")
        sql.AppendLine("        SUM(ISNULL(d.paid_amt, 0)) AS paid_amount,")
        sql.AppendLine("        SUM(ISNULL(d.balance_amt, 0)) AS balance_amount")
        sql.AppendLine("    FROM dbo.cl_insurance_claim_detail d")
        sql.AppendLine("    INNER JOIN #valid_bills vb")
        sql.AppendLine("        ON d.doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), vb.bill_no) COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND d.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN dbo.cl_insurance_company_master i")
        sql.AppendLine("        ON d.ins_com_id = i.ins_com_id")
        sql.AppendLine("    GROUP BY d.ins_com_id, ISNULL(i.ins_en_name, '') COLLATE " & ReportCollationToken & ", ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken)
        sql.AppendLine("    ORDER BY insurance_company, claim_status;")
        sql.AppendLine("")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        d.invoice_date,")
        sql.AppendLine("        d.due_date,")
        sql.AppendLine("        d.claim_detail_id,")
        sql.AppendLine("        CONVERT(int, d.doc_ref) AS bill_no,")
        sql.AppendLine("        ISNULL(i.ins_en_name, '') COLLATE " & ReportCollationToken & " AS insurance_company,")
        sql.AppendLine("        ISNULL(c.name, '') COLLATE " & ReportCollationToken & " AS patient_name,")
        sql.AppendLine("        ISNULL(d.claim_status, '') COLLATE " & ReportCollationToken & " AS claim_status,")
        sql.AppendLine("        ISNULL(d.insurance_amt, 0) AS insurance_amount,")
        sql.AppendLine("        ISNULL(d.accepted_amt, 0) AS accepted_amount,")
        sql.AppendLine("        ISNULL(d.rejected_amt, 0) + ISNULL(d.writeoff_amt, 0) AS rejected_amount,")
        sql.AppendLine("        ISNULL(d.paid_amt, 0) AS paid_amount,")
        sql.AppendLine("        ISNULL(d.balance_amt, 0) AS balance_amount")
        sql.AppendLine("    FROM dbo.cl_insurance_claim_detail d")
        sql.AppendLine("    INNER JOIN #valid_bills vb")
        sql.AppendLine("        ON d.doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), vb.bill_no) COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND d.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN dbo.cl_insurance_company_master i")
        sql.AppendLine("        ON d.ins_com_id = i.ins_com_id")
        sql.AppendLine("    LEFT JOIN cust_master c")
        sql.AppendLine("        ON d.patient_cust_code COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("    ORDER BY d.invoice_date, d.doc_ref, d.claim_detail_id;")
        sql.AppendLine("END")
        sql.AppendLine("")
        ' Result set 15 (MapPromotionSummary): top-level lines carrying a promotion reference,
        ' grouped by promotion; the name falls back to the reference when no header matches or its
        ' description is empty.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vt.promotion_doc_ref COLLATE " & ReportCollationToken & " AS promotion_doc_ref,")
        sql.AppendLine("    ISNULL(ph.promotion_mode, '') COLLATE " & ReportCollationToken & " AS promotion_mode,")
        sql.AppendLine("    COALESCE(NULLIF(ph.descr COLLATE " & ReportCollationToken & ", ''), vt.promotion_doc_ref COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS promotion_name,")
        ' Bills are counted by a 'number|branch' key so the same bill number in two branches
        ' counts twice; e.g. bill 12 in B1 and B2 gives '12|B1' and '12|B2', a count of 2, while
        ' several lines of one bill count once.
        sql.AppendLine("    COUNT(DISTINCT (CONVERT(varchar(50), vt.bill_no) COLLATE " & ReportCollationToken & " + '|' COLLATE " & ReportCollationToken & " + vt.branch_code COLLATE " & ReportCollationToken & ")) AS bill_count,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Qty * vt.factor) ELSE ABS(vt.Qty * vt.factor) END) AS net_qty,")
        ' Line discounts are summed as absolute values, so discounts on return lines add to the
        ' total rather than reducing it.
        sql.AppendLine("    SUM(ABS(vt.amt_disc)) AS line_discount,")
        sql.AppendLine("    SUM(CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Net_Price) ELSE ABS(vt.Net_Price) END) AS promoted_net_sales")
        sql.AppendLine("FROM #valid_transactions vt")
        sql.AppendLine("LEFT JOIN sc_promotion_header ph")
        sql.AppendLine("    ON vt.promotion_doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), ph.doc_ref) COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE vt.sub_tranid = 0")
        sql.AppendLine("  AND ISNULL(vt.promotion_doc_ref, '') <> ''")
        sql.AppendLine("GROUP BY vt.promotion_doc_ref COLLATE " & ReportCollationToken & ", ISNULL(ph.promotion_mode, '') COLLATE " & ReportCollationToken & ", COALESCE(NULLIF(ph.descr COLLATE " & ReportCollationToken & ", ''), vt.promotion_doc_ref COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken)
        sql.AppendLine("ORDER BY promoted_net_sales DESC, promotion_name;")
        sql.AppendLine("")
        ' Result set 16 (MapPromotionDetails): the same promoted lines one per row, with item
        ' names and the same signing rules.
        sql.AppendLine("SELECT")
        sql.AppendLine("    vt.sales_date,")
        sql.AppendLine("    vt.bill_no,")
        sql.AppendLine("    vt.promotion_doc_ref COLLATE " & ReportCollationToken & " AS promotion_doc_ref,")
        sql.AppendLine("    ISNULL(ph.promotion_mode, '') COLLATE " & ReportCollationToken & " AS promotion_mode,")
        sql.AppendLine("    COALESCE(NULLIF(ph.descr COLLATE " & ReportCollationToken & ", ''), vt.promotion_doc_ref COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS promotion_name,")
        sql.AppendLine("    vt.item_code COLLATE " & ReportCollationToken & " AS item_code,")
        sql.AppendLine("    ISNULL(sm.Name COLLATE " & ReportCollationToken & ", vt.item_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS item_name,")
        sql.AppendLine("    CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Qty * vt.factor) ELSE ABS(vt.Qty * vt.factor) END AS net_qty,")
        sql.AppendLine("    ABS(vt.amt_disc) AS line_discount,")
        sql.AppendLine("    CASE WHEN vt.Tran_Type = 'SR' THEN -ABS(vt.Net_Price) ELSE ABS(vt.Net_Price) END AS net_sales")
        sql.AppendLine("FROM #valid_transactions vt")
        sql.AppendLine("LEFT JOIN sc_promotion_header ph")
        sql.AppendLine("    ON vt.promotion_doc_ref COLLATE " & ReportCollationToken & " = CONVERT(varchar(50), ph.doc_ref) COLLATE " & ReportCollationToken)
        sql.AppendLine("LEFT JOIN SC_MAST sm")
        sql.AppendLine("    ON vt.item_code COLLATE " & ReportCollationToken & " = sm.code COLLATE " & ReportCollationToken)
        sql.AppendLine("WHERE vt.sub_tranid = 0")
        sql.AppendLine("  AND ISNULL(vt.promotion_doc_ref, '') <> ''")
        sql.AppendLine("ORDER BY vt.sales_date, vt.bill_no, promotion_name, item_name;")
        sql.AppendLine("")
        ' Stage 12: every money movement of the period in one table, from three sources joined
        ' with UNION ALL (duplicates kept): sales payments, receipt voucher payments and cash
        ' in/out entries. Each row gets a movement group and a numeric group_order used for
        ' sorting.
        sql.AppendLine("SELECT")
        sql.AppendLine("    raw.sales_date,")
        sql.AppendLine("    raw.branch_code,")
        sql.AppendLine("    raw.source_type,")
        sql.AppendLine("    raw.document_no,")
        sql.AppendLine("    raw.document_type,")
        sql.AppendLine("    raw.descr,")
        sql.AppendLine("    raw.PAYMODETYPE,")
        sql.AppendLine("    raw.PAYMODE,")
        sql.AppendLine("    raw.method_name,")
        sql.AppendLine("    raw.amount,")
        sql.AppendLine("    raw.user_name,")
        sql.AppendLine("    raw.sort_time,")
        ' Classification: PAYMODETYPE 'C' is Cash; otherwise the upper-cased method name plus
        ' PAYMODE is searched for the listed keywords as substrings, so text containing one
        ' anywhere (e.g. 'VISA CARD V01') is Card; everything else is Other. The first matching
        ' WHEN wins.
        sql.AppendLine("    CASE")
        sql.AppendLine("        WHEN raw.PAYMODETYPE = N'C' THEN N'Cash'")
        sql.AppendLine("        WHEN UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%CARD%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%CREDIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%DEBIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%VISA%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%MASTER%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%AMEX%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%BENEFIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%BENFT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%MADA%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%KNET%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%POS%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%NETWORK%'")
        ' The last two tests compare two Arabic-script keywords against the method name only,
        ' without UPPER.
        sql.AppendLine("          OR ISNULL(raw.method_name, N'') LIKE N'%بنفت%'")
        sql.AppendLine("          OR ISNULL(raw.method_name, N'') LIKE N'%شبكة%' THEN N'Card'")
        sql.AppendLine("        ELSE N'Other'")
        sql.AppendLine("    END COLLATE " & ReportCollationToken & " AS movement_group,")
        ' group_order repeats the movement_group test and must be kept identical to it, giving
        ' Cash 1, Card 2 and Other 3; the movement result sets sort by this number, not by the
        ' group text.
        sql.AppendLine("    CASE")
        sql.AppendLine("        WHEN raw.PAYMODETYPE = N'C' THEN 1")
        sql.AppendLine("        WHEN UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%CARD%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%CREDIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%DEBIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%VISA%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%MASTER%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%AMEX%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%BENEFIT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%BENFT%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%MADA%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%KNET%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%POS%'")
        sql.AppendLine("          OR UPPER(ISNULL(raw.method_name, N'') + N' ' + ISNULL(raw.PAYMODE, N'')) LIKE N'%NETWORK%'")
        sql.AppendLine("          OR ISNULL(raw.method_name, N'') LIKE N'%بنفت%'")
        sql.AppendLine("          OR ISNULL(raw.method_name, N'') LIKE N'%شبكة%' THEN 2")
        sql.AppendLine("        ELSE 3")
        sql.AppendLine("    END AS group_order")
        sql.AppendLine("INTO #cash_movements")
        sql.AppendLine("FROM (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        vbp.sales_date,")
        sql.AppendLine("        vbp.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        ' Source 1: bill payments, already range-filtered through #valid_bill_payments; the bill
        ' supplies the document type and the customer name.
        sql.AppendLine("        N'Sales Invoice Payment' COLLATE " & ReportCollationToken & " AS source_type,")
        sql.AppendLine("        CONVERT(varchar(50), vbp.BILL_NO) COLLATE " & ReportCollationToken & " AS document_no,")
        ' SR and CN bills are labelled Sales Return, all others Sales Invoice.
        sql.AppendLine("        CASE WHEN vb.billType COLLATE " & ReportCollationToken & " IN ('CN', 'SR') THEN N'Sales Return' ELSE N'Sales Invoice' END COLLATE " & ReportCollationToken & " AS document_type,")
        sql.AppendLine("        ISNULL(c.name, N'') COLLATE " & ReportCollationToken & " AS descr,")
        sql.AppendLine("        ISNULL(vbp.PAYMODETYPE, N'') COLLATE " & ReportCollationToken & " AS PAYMODETYPE,")
        sql.AppendLine("        ISNULL(vbp.PAYMODE, N'') COLLATE " & ReportCollationToken & " AS PAYMODE,")
        ' Method name precedence: currency name for cash, payment-method name for other, the raw
        ' PAYMODE, then 'Unassigned'.
        sql.AppendLine("        COALESCE(NULLIF(cm.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(pm.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(vbp.PAYMODE COLLATE " & ReportCollationToken & ", N''), N'Unassigned') COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("        CAST(ISNULL(vbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amount,")
        sql.AppendLine("        ISNULL(vbp.User_Name, N'') COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("        vbp.stampdatetime AS sort_time")
        sql.AppendLine("    FROM #valid_bill_payments vbp")
        sql.AppendLine("    LEFT JOIN #valid_bills vb")
        sql.AppendLine("        ON vbp.BILL_NO = vb.bill_no")
        sql.AppendLine("       AND vbp.branch_code COLLATE " & ReportCollationToken & " = vb.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN cust_master c")
        sql.AppendLine("        ON vb.Cust_Id COLLATE " & ReportCollationToken & " = c.code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN Curr_Master cm")
        sql.AppendLine("        ON vbp.PAYMODETYPE = N'C'")
        sql.AppendLine("       AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = cm.Code COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN payment_method pm")
        sql.AppendLine("        ON vbp.PAYMODETYPE = N'O'")
        sql.AppendLine("       AND vbp.PAYMODE COLLATE " & ReportCollationToken & " = pm.Code COLLATE " & ReportCollationToken)
        ' PAYTYPE values in this list are excluded; an empty PAYTYPE (NULL was already turned into
        ' '' in #payments_base) and the gift-card types stay in.
        sql.AppendLine("    WHERE ISNULL(vbp.PAYTYPE, N'') NOT IN (N'Cash In', N'Cash Out', N'PGRN', N'Collect Credit Customer', N'cust_points')")
        sql.AppendLine("")
        sql.AppendLine("    UNION ALL")
        sql.AppendLine("")
        ' Source 2: receipt voucher payments read straight from CustTranPaymentDetails with their
        ' own date and branch filters, since no earlier stage holds them.
        sql.AppendLine("    SELECT")
        sql.AppendLine("        CONVERT(date, pbp.sales_date) AS sales_date,")
        sql.AppendLine("        pbp.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("        N'Receipt Voucher' COLLATE " & ReportCollationToken & " AS source_type,")
        sql.AppendLine("        CONVERT(varchar(50), pbp.receipt_no) COLLATE " & ReportCollationToken & " AS document_no,")
        sql.AppendLine("        N'Receipt Voucher' COLLATE " & ReportCollationToken & " AS document_type,")
        sql.AppendLine("        COALESCE(NULLIF(ct.name COLLATE " & ReportCollationToken & ", N''), NULLIF(c.name COLLATE " & ReportCollationToken & ", N''), N'') COLLATE " & ReportCollationToken & " AS descr,")
        sql.AppendLine("        ISNULL(pbp.PAYMODETYPE, N'') COLLATE " & ReportCollationToken & " AS PAYMODETYPE,")
        sql.AppendLine("        ISNULL(pbp.PAYMODE, N'') COLLATE " & ReportCollationToken & " AS PAYMODE,")
        sql.AppendLine("        COALESCE(NULLIF(cur.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(pm.Name COLLATE " & ReportCollationToken & ", N''), NULLIF(pbp.PAYMODE COLLATE " & ReportCollationToken & ", N''), N'Unassigned') COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("        CAST(ISNULL(pbp.PAYMENTGIVEN, 0) AS decimal(18,3)) AS amount,")
        sql.AppendLine("        ISNULL(um.User_Name, N'') COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("        pbp.stampdatetime AS sort_time")
        sql.AppendLine("    FROM CustTranPaymentDetails pbp")
        sql.AppendLine("    LEFT JOIN CUST_TRAN ct")
        sql.AppendLine("        ON ct.recipt_no = pbp.receipt_no")
        ' Both sides are wrapped in ISNULL so a receipt and a payment that both lack a branch
        ' still match.
        sql.AppendLine("       AND ISNULL(ct.branch_code, N'') COLLATE " & ReportCollationToken & " = ISNULL(pbp.branch_code, N'') COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN bill_mast bm")
        sql.AppendLine("        ON bm.bill_no = pbp.bill_no")
        sql.AppendLine("       AND ISNULL(bm.branch_code, N'') COLLATE " & ReportCollationToken & " = ISNULL(pbp.branch_code, N'') COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN cust_master c")
        ' The customer is the receipt's customer code when non-empty, otherwise the linked bill's
        ' customer.
        sql.AppendLine("        ON c.code COLLATE " & ReportCollationToken & " = COALESCE(NULLIF(ct.code COLLATE " & ReportCollationToken & ", N''), bm.Cust_Id COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN UserMast um")
        ' The user name comes from the linked bill's user, so a receipt payment without a matching
        ' bill shows an empty user.
        sql.AppendLine("        ON um.User_Id COLLATE " & ReportCollationToken & " = bm.user_id COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN Curr_Master cur")
        sql.AppendLine("        ON pbp.PAYMODETYPE = N'C'")
        sql.AppendLine("       AND cur.Code COLLATE " & ReportCollationToken & " = pbp.PAYMODE COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN payment_method pm")
        sql.AppendLine("        ON pbp.PAYMODETYPE = N'O'")
        sql.AppendLine("       AND pm.Code COLLATE " & ReportCollationToken & " = pbp.PAYMODE COLLATE " & ReportCollationToken)
        sql.AppendLine("    WHERE (@fromdate IS NULL OR CONVERT(date, pbp.sales_date) >= @fromdate)")
        sql.AppendLine("      AND (@todate IS NULL OR CONVERT(date, pbp.sales_date) <= @todate)")
        sql.AppendLine("      AND (@branch_code IS NULL OR pbp.branch_code COLLATE " & ReportCollationToken & " = @branch_code COLLATE " & ReportCollationToken & ")")
        sql.AppendLine("")
        sql.AppendLine("    UNION ALL")
        sql.AppendLine("")
        ' Source 3: cash in/out entries from #pos_cash_transactions with their signed movement
        ' amount, so Cash Out reduces the movement total.
        sql.AppendLine("    SELECT")
        sql.AppendLine("        pct.sales_date,")
        sql.AppendLine("        pct.branch_code COLLATE " & ReportCollationToken & " AS branch_code,")
        sql.AppendLine("        N'Cash Transaction' COLLATE " & ReportCollationToken & " AS source_type,")
        sql.AppendLine("        pct.document_no COLLATE " & ReportCollationToken & " AS document_no,")
        sql.AppendLine("        pct.document_type COLLATE " & ReportCollationToken & " AS document_type,")
        sql.AppendLine("        pct.descr COLLATE " & ReportCollationToken & " AS descr,")
        ' Pay mode 'Cash' maps to PAYMODETYPE 'C' so these rows classify as Cash; any other mode
        ' becomes 'O' and goes through the keyword test.
        sql.AppendLine("        CASE WHEN pct.pay_mode COLLATE " & ReportCollationToken & " = N'Cash' COLLATE " & ReportCollationToken & " THEN N'C' ELSE N'O' END COLLATE " & ReportCollationToken & " AS PAYMODETYPE,")
        sql.AppendLine("        pct.pay_code COLLATE " & ReportCollationToken & " AS PAYMODE,")
        sql.AppendLine("        pct.method_name COLLATE " & ReportCollationToken & " AS method_name,")
        sql.AppendLine("        pct.movement_amount AS amount,")
        sql.AppendLine("        pct.user_name COLLATE " & ReportCollationToken & " AS user_name,")
        sql.AppendLine("        pct.stampdatetime AS sort_time")
        sql.AppendLine("    FROM #pos_cash_transactions pct")
        sql.AppendLine(") raw;")
        sql.AppendLine("")
        ' Index order matches the group-first sorting of the two movement result sets.
        sql.AppendLine("CREATE CLUSTERED INDEX IX_cash_movements ON #cash_movements (group_order, sales_date, document_no);")
        sql.AppendLine("")
        ' Result set 17 (MapCashMovementSummary): movements totalled per group, method code and
        ' method name, ordered Cash, Card, Other.
        sql.AppendLine("SELECT")
        sql.AppendLine("    movement_group,")
        sql.AppendLine("    group_order,")
        sql.AppendLine("    PAYMODE AS method_code,")
        sql.AppendLine("    method_name,")
        sql.AppendLine("    COUNT(*) AS transaction_count,")
        sql.AppendLine("    SUM(amount) AS amount")
        sql.AppendLine("FROM #cash_movements")
        sql.AppendLine("GROUP BY movement_group, group_order, PAYMODE, method_name")
        sql.AppendLine("ORDER BY group_order, method_name;")
        sql.AppendLine("")
        ' Result set 18 (MapCashMovementDetails): each movement row, ordered by group, then date,
        ' stamp time and document number.
        sql.AppendLine("SELECT")
        sql.AppendLine("    sales_date,")
        sql.AppendLine("    movement_group,")
        sql.AppendLine("    group_order,")
        sql.AppendLine("    source_type,")
        sql.AppendLine("    document_no,")
        sql.AppendLine("    document_type,")
        sql.AppendLine("    descr,")
        sql.AppendLine("    PAYMODE AS method_code,")
        sql.AppendLine("    method_name,")
        sql.AppendLine("    amount,")
        sql.AppendLine("    user_name")
        sql.AppendLine("FROM #cash_movements")
        sql.AppendLine("ORDER BY group_order, sales_date, sort_time, document_no, method_name;")
        sql.AppendLine("")
        ' Result set 19 (MapAdjustmentSummary). Each branch returns exactly one result set with
        ' the same columns, keeping the index fixed; without the adjustment table it is an empty
        ' typed set.
        sql.AppendLine("IF OBJECT_ID(N'dbo.doc_adjustment_trans', N'U') IS NULL")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        CAST('' AS varchar(50)) COLLATE " & ReportCollationToken & " AS adjustment_type_code,")
        sql.AppendLine("        CAST('' AS nvarchar(100)) COLLATE " & ReportCollationToken & " AS adjustment_name_en,")
        sql.AppendLine("        CAST('' AS nvarchar(100)) COLLATE " & ReportCollationToken & " AS adjustment_name_ar,")
        sql.AppendLine("        CAST('' AS varchar(30)) COLLATE " & ReportCollationToken & " AS processing_kind,")
        sql.AppendLine("        CAST(0 AS smallint) AS effect_sign,")
        sql.AppendLine("        CAST(0 AS int) AS adjustment_count,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS adjustment_amount,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS adjustment_tax,")
        sql.AppendLine("        CAST(0 AS decimal(18,3)) AS net_impact")
        sql.AppendLine("    WHERE 1 = 0;")
        sql.AppendLine("END")
        ' Adjustment table present without a type master: both name columns fall back to the type
        ' code.
        sql.AppendLine("ELSE IF OBJECT_ID(N'dbo.doc_adjustment_type_master', N'U') IS NULL")
        sql.AppendLine("BEGIN")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        dat.adjustment_type_code COLLATE " & ReportCollationToken & " AS adjustment_type_code,")
        sql.AppendLine("        CAST(dat.adjustment_type_code AS nvarchar(100)) COLLATE " & ReportCollationToken & " AS adjustment_name_en,")
        sql.AppendLine("        CAST(dat.adjustment_type_code AS nvarchar(100)) COLLATE " & ReportCollationToken & " AS adjustment_name_ar,")
        sql.AppendLine("        dat.processing_kind COLLATE " & ReportCollationToken & " AS processing_kind,")
        sql.AppendLine("        dat.effect_sign,")
        sql.AppendLine("        COUNT(*) AS adjustment_count,")
        ' Amount and tax take absolute values signed by the bill's return_sign; effect_sign then
        ' sets the direction of net_impact. E.g. a return bill (return_sign -1) with effect_sign
        ' -1, amount 10 and tax 1.5 gives adjustment_amount -10, adjustment_tax -1.5 and
        ' net_impact (-1)(-1)(11.5) = 11.5.
        sql.AppendLine("        SUM(vbr.return_sign * ABS(ISNULL(dat.amount_lc, 0))) AS adjustment_amount,")
        sql.AppendLine("        SUM(vbr.return_sign * ABS(ISNULL(dat.tax_amt_lc, 0))) AS adjustment_tax,")
        ' A NULL effect_sign counts as positive; any negative value counts as -1 whatever its
        ' magnitude.
        sql.AppendLine("        SUM(vbr.return_sign * CASE WHEN ISNULL(dat.effect_sign, 1) < 0 THEN -1 ELSE 1 END * (ABS(ISNULL(dat.amount_lc, 0)) + ABS(ISNULL(dat.tax_amt_lc, 0)))) AS net_impact")
        sql.AppendLine("    FROM dbo.doc_adjustment_trans dat")
        sql.AppendLine("    INNER JOIN #valid_bill_refs vbr")
        sql.AppendLine("        ON dat.branch_code COLLATE " & ReportCollationToken & " = vbr.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND dat.doc_type COLLATE " & ReportCollationToken & " = vbr.doc_type COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND dat.doc_ref COLLATE " & ReportCollationToken & " = vbr.doc_ref COLLATE " & ReportCollationToken)
        ' Only sales-side adjustments of the two listed processing kinds are included.
        sql.AppendLine("    WHERE dat.doc_side = 'SALES'")
        sql.AppendLine("      AND dat.processing_kind IN ('DOCUMENT_ADJUSTMENT', 'SETTLEMENT_ADJUSTMENT')")
        sql.AppendLine("    GROUP BY dat.adjustment_type_code COLLATE " & ReportCollationToken & ", dat.processing_kind COLLATE " & ReportCollationToken & ", dat.effect_sign")
        sql.AppendLine("    ORDER BY dat.adjustment_type_code COLLATE " & ReportCollationToken & ", dat.processing_kind COLLATE " & ReportCollationToken & ";")
        sql.AppendLine("END")
        sql.AppendLine("ELSE")
        sql.AppendLine("BEGIN")
        ' Both tables present: names come from the type master with fallbacks, and rows sort by
        ' its sort order.
        sql.AppendLine("    SELECT")
        sql.AppendLine("        dat.adjustment_type_code COLLATE " & ReportCollationToken & " AS adjustment_type_code,")
        sql.AppendLine("        COALESCE(NULLIF(atm.name_en COLLATE " & ReportCollationToken & ", N''), dat.adjustment_type_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS adjustment_name_en,")
        ' Arabic name precedence: Arabic name, English name, then the type code; empty strings
        ' fall through.
        sql.AppendLine("        COALESCE(NULLIF(atm.name_ar COLLATE " & ReportCollationToken & ", N''), NULLIF(atm.name_en COLLATE " & ReportCollationToken & ", N''), dat.adjustment_type_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & " AS adjustment_name_ar,")
        sql.AppendLine("        dat.processing_kind COLLATE " & ReportCollationToken & " AS processing_kind,")
        sql.AppendLine("        dat.effect_sign,")
        sql.AppendLine("        COUNT(*) AS adjustment_count,")
        sql.AppendLine("        SUM(vbr.return_sign * ABS(ISNULL(dat.amount_lc, 0))) AS adjustment_amount,")
        sql.AppendLine("        SUM(vbr.return_sign * ABS(ISNULL(dat.tax_amt_lc, 0))) AS adjustment_tax,")
        sql.AppendLine("        SUM(vbr.return_sign * CASE WHEN ISNULL(dat.effect_sign, 1) < 0 THEN -1 ELSE 1 END * (ABS(ISNULL(dat.amount_lc, 0)) + ABS(ISNULL(dat.tax_amt_lc, 0)))) AS net_impact")
        sql.AppendLine("    FROM dbo.doc_adjustment_trans dat")
        sql.AppendLine("    INNER JOIN #valid_bill_refs vbr")
        sql.AppendLine("        ON dat.branch_code COLLATE " & ReportCollationToken & " = vbr.branch_code COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND dat.doc_type COLLATE " & ReportCollationToken & " = vbr.doc_type COLLATE " & ReportCollationToken)
        sql.AppendLine("       AND dat.doc_ref COLLATE " & ReportCollationToken & " = vbr.doc_ref COLLATE " & ReportCollationToken)
        sql.AppendLine("    LEFT JOIN dbo.doc_adjustment_type_master atm")
        sql.AppendLine("        ON dat.adjustment_type_code COLLATE " & ReportCollationToken & " = atm.adjustment_type_code COLLATE " & ReportCollationToken)
        sql.AppendLine("    WHERE dat.doc_side = 'SALES'")
        sql.AppendLine("      AND dat.processing_kind IN ('DOCUMENT_ADJUSTMENT', 'SETTLEMENT_ADJUSTMENT')")
        ' ISNULL(atm.sort_order, 0) is grouped on so the ORDER BY below can use it.
        sql.AppendLine("    GROUP BY dat.adjustment_type_code COLLATE " & ReportCollationToken & ", COALESCE(NULLIF(atm.name_en COLLATE " & ReportCollationToken & ", N''), dat.adjustment_type_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & ", COALESCE(NULLIF(atm.name_ar COLLATE " & ReportCollationToken & ", N''), NULLIF(atm.name_en COLLATE " & ReportCollationToken & ", N''), dat.adjustment_type_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & ", dat.processing_kind COLLATE " & ReportCollationToken & ", dat.effect_sign, ISNULL(atm.sort_order, 0)")
        sql.AppendLine("    ORDER BY ISNULL(atm.sort_order, 0), COALESCE(NULLIF(atm.name_en COLLATE " & ReportCollationToken & ", N''), dat.adjustment_type_code COLLATE " & ReportCollationToken & ") COLLATE " & ReportCollationToken & ", dat.processing_kind COLLATE " & ReportCollationToken & ";")
        sql.AppendLine("END")

        ' String.Replace substitutes every placeholder, including those inside the sp_executesql
        ' literal, with the validated name; e.g. 'COLLATE {REPORT_COLLATION}' becomes 'COLLATE
        ' DATABASE_DEFAULT' when no collation was supplied.
        Return sql.ToString().Replace(ReportCollationToken, safeCollation)
    End Function

    ''' <summary>
    ''' Validates a collation name before it is spliced into SQL text, since COLLATE takes a name,
    ''' not a parameter. Blank input and any casing of DATABASE_DEFAULT return DATABASE_DEFAULT;
    ''' other names are trimmed and returned as-is when every character is a letter, digit or
    ''' underscore, e.g. ' Latin1_General_CI_AS ' becomes 'Latin1_General_CI_AS', while
    ''' 'Latin1-General' throws ArgumentException.
    ''' </summary>
    Private Shared Function GetSafeCollationName(ByVal value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return "DATABASE_DEFAULT"
        End If

        Dim trimmed As String = value.Trim()
        If String.Equals(trimmed, "DATABASE_DEFAULT", StringComparison.OrdinalIgnoreCase) Then
            Return "DATABASE_DEFAULT"
        End If

        ' Char.IsLetterOrDigit accepts Unicode letters and digits as well as ASCII ones; spaces,
        ' quotes, hyphens, brackets and semicolons are all rejected, so the name cannot end the
        ' COLLATE clause early.
        For Each ch As Char In trimmed
            If Not Char.IsLetterOrDigit(ch) AndAlso ch <> "_"c Then
                Throw New ArgumentException("The detected SQL collation name contains an invalid character.", "value")
            End If
        Next

        Return trimmed
    End Function

    ''' <summary>
    ''' Turns the DataSet filled from GetSql's batch into a report model. Header fields come from
    ''' the arguments, with Nothing strings turned into empty strings and PrintedAt set to the local
    ''' time of the call. Each mapper reads a fixed table index and does nothing when the DataSet
    ''' has fewer tables, so a partial DataSet gives a model whose later sections are empty.
    ''' </summary>
    Public Shared Function BuildModel(ByVal ds As DataSet, ByVal fromDateValue As DateTime?, ByVal toDateValue As DateTime?, ByVal branchCode As String,
                                      ByVal branchName As String, ByVal sections As PosSummarySectionOptions) As PosSummaryReportModel
        ' Nothing means default section options rather than an error; the options object is stored
        ' on the model as given.
        If sections Is Nothing Then
            sections = New PosSummarySectionOptions()
        End If

        Dim model As New PosSummaryReportModel() With {
            .Title = "POS Business Summary",
            .BranchCode = If(branchCode, String.Empty),
            .BranchName = If(branchName, String.Empty),
            .FromDate = fromDateValue,
            .ToDate = toDateValue,
            .PrintedAt = Date.Now,
            .Sections = sections
        }

        ' With no data the returned model still carries title, branch, date range and print time;
        ' only the data sections and totals stay empty.
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            Return model
        End If

        ' Each mapper appends rows and adds to model totals, so mapping the same DataSet into one
        ' model twice would double its figures. Apart from MapCompanyInfo filling an empty branch
        ' name, the mappers are independent of each other and their order does not change the
        ' result.
        MapCompanyInfo(ds, model)
        MapDailySummary(ds, model)
        MapPaymentSummary(ds, model)
        MapPaymentDetails(ds, model)
        MapItemSummary(ds, model)
        MapGroupSummary(ds, model)
        MapSalesDetails(ds, model)
        MapExpenseSummary(ds, model)
        MapExpenseDetails(ds, model)
        MapCreditPendingSummary(ds, model)
        MapCreditPendingDetails(ds, model)
        MapCreditCollectionSummary(ds, model)
        MapCreditCollectionDetails(ds, model)
        MapInsuranceSummary(ds, model)
        MapInsuranceDetails(ds, model)
        MapPromotionSummary(ds, model)
        MapPromotionDetails(ds, model)
        MapCashMovementSummary(ds, model)
        MapCashMovementDetails(ds, model)
        MapAdjustmentSummary(ds, model)

        Return model
    End Function

    ''' <summary>
    ''' Copies the single header row (table 0) into the company block; an empty first table leaves
    ''' the company fields untouched.
    ''' </summary>
    Private Shared Sub MapCompanyInfo(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        Dim row As DataRow = ds.Tables(0).Rows(0)
        model.Company.CompanyName = DbString(row, "company_name")
        model.Company.CompanyNameArabic = DbString(row, "company_name_ar")
        model.Company.BranchCode = DbString(row, "branch_code")
        model.Company.BranchName = DbString(row, "branch_name")
        model.Company.Tel = DbString(row, "tel")
        model.Company.Tel2 = DbString(row, "tel2")
        model.Company.Mobile = DbString(row, "mobile")
        model.Company.Fax = DbString(row, "fax")
        model.Company.City = DbString(row, "city")
        model.Company.Country = DbString(row, "country")
        model.Company.PoBox = DbString(row, "pobox")

        ' A branch name passed by the caller wins; only a blank one is replaced by the name read
        ' from the database.
        If String.IsNullOrWhiteSpace(model.BranchName) Then
            model.BranchName = model.Company.BranchName
        End If
    End Sub

    ''' <summary>
    ''' Table 1: one model row per day, and every measure is also added to the model totals, so the
    ''' totals equal the column sums of exactly the days the DataSet returned.
    ''' </summary>
    Private Shared Sub MapDailySummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 2 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(1).Rows
            Dim rowModel As New PosSummaryDailyRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .BillCount = DbInt(row, "bill_count"),
                .StartTimeText = DbString(row, "tstart"),
                .EndTimeText = DbString(row, "tend"),
                .GrossSales = DbDec(row, "gross_sales"),
                .NetSales = DbDec(row, "net_sales"),
                .CashSales = DbDec(row, "cash_sales"),
                .OtherSales = DbDec(row, "other_sales"),
                .CreditCustomer = DbDec(row, "credit_customer"),
                .CashIn = DbDec(row, "cash_in"),
                .CashOut = DbDec(row, "cash_out"),
                .Discount = DbDec(row, "discount"),
                .LineDiscount = DbDec(row, "line_discount"),
                .ComplimentaryCount = DbInt(row, "complimentary_count"),
                .ComplimentaryAmount = DbDec(row, "complimentary_amount"),
                .SalesReturn = DbDec(row, "sales_return"),
                .SalesVoid = DbDec(row, "sales_void"),
                .Vat = DbDec(row, "vat"),
                .Rounding = DbDec(row, "rounding"),
                .TotalCost = DbDec(row, "total_cost"),
                .NewGiftCard = DbDec(row, "new_gift_card"),
                .RechargeGiftCard = DbDec(row, "recharge_gift_card")
            }

            model.SummaryRows.Add(rowModel)

            model.Totals.GrossSales += rowModel.GrossSales
            model.Totals.NetSales += rowModel.NetSales
            model.Totals.CashSales += rowModel.CashSales
            model.Totals.OtherSales += rowModel.OtherSales
            model.Totals.CreditCustomer += rowModel.CreditCustomer
            model.Totals.CashIn += rowModel.CashIn
            model.Totals.CashOut += rowModel.CashOut
            model.Totals.Discount += rowModel.Discount
            model.Totals.LineDiscount += rowModel.LineDiscount
            model.Totals.ComplimentaryCount += rowModel.ComplimentaryCount
            model.Totals.ComplimentaryAmount += rowModel.ComplimentaryAmount
            model.Totals.SalesReturn += rowModel.SalesReturn
            model.Totals.SalesVoid += rowModel.SalesVoid
            model.Totals.Vat += rowModel.Vat
            model.Totals.Rounding += rowModel.Rounding
            model.Totals.TotalCost += rowModel.TotalCost
            model.Totals.NewGiftCard += rowModel.NewGiftCard
            model.Totals.RechargeGiftCard += rowModel.RechargeGiftCard
        Next
    End Sub

    ''' <summary>
    ''' Table 2: payment summary rows, copied without totals.
    ''' </summary>
    Private Shared Sub MapPaymentSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 3 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(2).Rows
            model.PaymentSummaryRows.Add(New PosPaymentSummaryRow() With {
                .MethodType = DbString(row, "method_type"),
                .MethodName = DbString(row, "method_name"),
                .Rate = DbDec(row, "rate"),
                .Amount = DbDec(row, "amount")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 3: one detail row per payment line; the stamp time stays nullable while a missing
    ''' sales_date becomes Date.MinValue.
    ''' </summary>
    Private Shared Sub MapPaymentDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 4 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(3).Rows
            model.PaymentDetailRows.Add(New PosPaymentDetailRow() With {
                .MethodType = DbString(row, "method_type"),
                .MethodName = DbString(row, "method_name"),
                .BillNo = DbInt(row, "bill_no"),
                .PayType = DbString(row, "PAYTYPE"),
                .PaymentGiven = DbDec(row, "payment_given"),
                .PayAmount = DbDec(row, "pay_amt"),
                .ForeignAmount = DbDec(row, "pay_fcamt"),
                .Rate = DbDec(row, "rate"),
                .SalesDate = DbDate(row, "sales_date"),
                .StampDateTime = DbNullableDate(row, "stampdatetime"),
                .CardNo = DbString(row, "card_no"),
                .BalanceAmount = DbDec(row, "balance_amt"),
                .SalesMan = DbString(row, "sales_man"),
                .UserName = DbString(row, "user_name"),
                .LocationName = DbString(row, "location_name")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 4: item summary rows, kept in the SQL's order of highest net sales first.
    ''' </summary>
    Private Shared Sub MapItemSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 5 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(4).Rows
            model.ItemSummaryRows.Add(New PosItemSummaryRow() With {
                .ItemCode = DbString(row, "item_code"),
                .ItemName = DbString(row, "item_name"),
                .GroupName = DbString(row, "group_name"),
                .SalesQty = DbDec(row, "sales_qty"),
                .ReturnQty = DbDec(row, "return_qty"),
                .NetQty = DbDec(row, "net_qty"),
                .GrossSales = DbDec(row, "gross_sales"),
                .ReturnAmount = DbDec(row, "return_amount"),
                .NetSales = DbDec(row, "net_sales"),
                .NetCost = DbDec(row, "net_cost")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 6: one row per bill. Table 5 belongs to MapGroupSummary, declared further down.
    ''' </summary>
    Private Shared Sub MapSalesDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 7 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(6).Rows
            model.SalesDetailRows.Add(New PosSalesDetailRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .BillNo = DbInt(row, "bill_no"),
                .BillType = DbString(row, "bill_type"),
                .CustomerName = DbString(row, "customer_name"),
                .UserName = DbString(row, "user_name"),
                .LocationName = DbString(row, "location_name"),
                .GrossSales = DbDec(row, "gross_sales"),
                .Discount = DbDec(row, "discount"),
                .Vat = DbDec(row, "vat_amount"),
                .Rounding = DbDec(row, "rounding_amount"),
                .NetSales = DbDec(row, "net_sales")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 7: expense groups, adding total and VAT to the model's expense totals.
    ''' </summary>
    Private Shared Sub MapExpenseSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 8 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(7).Rows
            Dim rowModel As New PosExpenseSummaryRow() With {
                .ExpenseCode = DbString(row, "expense_code"),
                .ExpenseName = DbString(row, "expense_name"),
                .DocumentCount = DbInt(row, "doc_count"),
                .NetAmount = DbDec(row, "net_amount"),
                .VatAmount = DbDec(row, "vat_amount"),
                .TotalAmount = DbDec(row, "total_amount")
            }

            model.ExpenseSummaryRows.Add(rowModel)
            model.Totals.ExpenseAmount += rowModel.TotalAmount
            model.Totals.ExpenseVat += rowModel.VatAmount
        Next
    End Sub

    ''' <summary>
    ''' Table 8: expense documents, copied without totals, so the summary alone drives the expense
    ''' totals.
    ''' </summary>
    Private Shared Sub MapExpenseDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 9 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(8).Rows
            model.ExpenseDetailRows.Add(New PosExpenseDetailRow() With {
                .DocumentDate = DbDate(row, "doc_date"),
                .DocumentRef = DbString(row, "doc_ref"),
                .ExpenseCode = DbString(row, "expense_code"),
                .ExpenseName = DbString(row, "expense_name"),
                .Description = DbString(row, "descr"),
                .UserName = DbString(row, "user_name"),
                .NetAmount = DbDec(row, "net_amount"),
                .VatAmount = DbDec(row, "vat_amount"),
                .TotalAmount = DbDec(row, "total_amount")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 9: pending credit per customer; codes are normalized again on the client, and pending
    ''' and collected amounts feed the model totals.
    ''' </summary>
    Private Shared Sub MapCreditPendingSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 10 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(9).Rows
            Dim rowModel As New PosCreditPendingSummaryRow() With {
                .CustomerCode = NormalizeCustomerCode(DbString(row, "customer_code")),
                .CustomerName = DbString(row, "customer_name"),
                .BillCount = DbInt(row, "bill_count"),
                .CreditAmount = DbDec(row, "credit_amount"),
                .CollectedAmount = DbDec(row, "collected_amount"),
                .PendingAmount = DbDec(row, "pending_amount")
            }

            model.CreditPendingSummaryRows.Add(rowModel)
            model.Totals.CreditPendingAmount += rowModel.PendingAmount
            model.Totals.CreditCollectedAmount += rowModel.CollectedAmount
        Next
    End Sub

    ''' <summary>
    ''' Table 10: pending bills, with the same code normalization as the summary.
    ''' </summary>
    Private Shared Sub MapCreditPendingDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 11 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(10).Rows
            model.CreditPendingDetailRows.Add(New PosCreditPendingDetailRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .BillNo = DbInt(row, "bill_no"),
                .CustomerCode = NormalizeCustomerCode(DbString(row, "customer_code")),
                .CustomerName = DbString(row, "customer_name"),
                .CreditAmount = DbDec(row, "credit_amount"),
                .CollectedAmount = DbDec(row, "collected_amount"),
                .PendingAmount = DbDec(row, "pending_amount")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 11: collections per customer, summed into the collection total.
    ''' </summary>
    Private Shared Sub MapCreditCollectionSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 12 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(11).Rows
            Dim rowModel As New PosCreditCollectionSummaryRow() With {
                .CustomerCode = NormalizeCustomerCode(DbString(row, "customer_code")),
                .CustomerName = DbString(row, "customer_name"),
                .ReceiptCount = DbInt(row, "receipt_count"),
                .CollectedAmount = DbDec(row, "collected_amount")
            }

            model.CreditCollectionSummaryRows.Add(rowModel)
            model.Totals.CreditCollectionAmount += rowModel.CollectedAmount
        Next
    End Sub

    ''' <summary>
    ''' Table 12: receipt allocations; a receipt without allocations arrives with bill number 0.
    ''' </summary>
    Private Shared Sub MapCreditCollectionDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 13 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(12).Rows
            model.CreditCollectionDetailRows.Add(New PosCreditCollectionDetailRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .ReceiptNo = DbInt(row, "recipt_no"),
                .BillNo = DbInt(row, "bill_no"),
                .CustomerCode = NormalizeCustomerCode(DbString(row, "customer_code")),
                .CustomerName = DbString(row, "customer_name"),
                .Description = DbString(row, "descr"),
                .CollectedAmount = DbDec(row, "collected_amount")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 13: insurance groups; all five amounts are accumulated into the model totals. When the
    ''' claim tables are missing the table is empty and these totals stay unchanged.
    ''' </summary>
    Private Shared Sub MapInsuranceSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 14 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(13).Rows
            Dim rowModel As New PosInsuranceSummaryRow() With {
                .InsuranceCompanyId = DbInt(row, "ins_com_id"),
                .InsuranceCompanyName = DbString(row, "insurance_company"),
                .ClaimStatus = DbString(row, "claim_status"),
                .ClaimCount = DbInt(row, "claim_count"),
                .InsuranceAmount = DbDec(row, "insurance_amount"),
                .AcceptedAmount = DbDec(row, "accepted_amount"),
                .RejectedAmount = DbDec(row, "rejected_amount"),
                .PaidAmount = DbDec(row, "paid_amount"),
                .BalanceAmount = DbDec(row, "balance_amount")
            }

            model.InsuranceSummaryRows.Add(rowModel)
            model.Totals.InsuranceAmount += rowModel.InsuranceAmount
            model.Totals.InsuranceAcceptedAmount += rowModel.AcceptedAmount
            model.Totals.InsuranceRejectedAmount += rowModel.RejectedAmount
            model.Totals.InsurancePaidAmount += rowModel.PaidAmount
            model.Totals.InsuranceBalanceAmount += rowModel.BalanceAmount
        Next
    End Sub

    ''' <summary>
    ''' Table 14: claim lines; the due date stays nullable while a missing invoice date becomes
    ''' Date.MinValue.
    ''' </summary>
    Private Shared Sub MapInsuranceDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 15 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(14).Rows
            model.InsuranceDetailRows.Add(New PosInsuranceDetailRow() With {
                .InvoiceDate = DbDate(row, "invoice_date"),
                .DueDate = DbNullableDate(row, "due_date"),
                .ClaimDetailId = DbInt(row, "claim_detail_id"),
                .BillNo = DbInt(row, "bill_no"),
                .InsuranceCompanyName = DbString(row, "insurance_company"),
                .PatientName = DbString(row, "patient_name"),
                .ClaimStatus = DbString(row, "claim_status"),
                .InsuranceAmount = DbDec(row, "insurance_amount"),
                .AcceptedAmount = DbDec(row, "accepted_amount"),
                .RejectedAmount = DbDec(row, "rejected_amount"),
                .PaidAmount = DbDec(row, "paid_amount"),
                .BalanceAmount = DbDec(row, "balance_amount")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 15: promotion groups, adding line discount and promoted net sales to the totals.
    ''' </summary>
    Private Shared Sub MapPromotionSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 16 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(15).Rows
            Dim rowModel As New PosPromotionSummaryRow() With {
                .PromotionDocRef = DbString(row, "promotion_doc_ref"),
                .PromotionMode = DbString(row, "promotion_mode"),
                .PromotionName = DbString(row, "promotion_name"),
                .BillCount = DbInt(row, "bill_count"),
                .NetQty = DbDec(row, "net_qty"),
                .LineDiscount = DbDec(row, "line_discount"),
                .PromotedNetSales = DbDec(row, "promoted_net_sales")
            }

            model.PromotionSummaryRows.Add(rowModel)
            model.Totals.PromotionLineDiscount += rowModel.LineDiscount
            model.Totals.PromotionNetSales += rowModel.PromotedNetSales
        Next
    End Sub

    ''' <summary>
    ''' Table 16: promoted lines, copied without totals.
    ''' </summary>
    Private Shared Sub MapPromotionDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 17 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(16).Rows
            model.PromotionDetailRows.Add(New PosPromotionDetailRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .BillNo = DbInt(row, "bill_no"),
                .PromotionDocRef = DbString(row, "promotion_doc_ref"),
                .PromotionMode = DbString(row, "promotion_mode"),
                .PromotionName = DbString(row, "promotion_name"),
                .ItemCode = DbString(row, "item_code"),
                .ItemName = DbString(row, "item_name"),
                .NetQty = DbDec(row, "net_qty"),
                .LineDiscount = DbDec(row, "line_discount"),
                .NetSales = DbDec(row, "net_sales")
            })
        Next
    End Sub


    ''' <summary>
    ''' Table 17: movement totals per group and method. Every row adds to the overall movement
    ''' amount, and its group text decides which further totals it feeds.
    ''' </summary>
    Private Shared Sub MapCashMovementSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 18 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(17).Rows
            Dim rowModel As New PosCashMovementSummaryRow() With {
                .MovementGroup = DbString(row, "movement_group"),
                .GroupOrder = DbInt(row, "group_order"),
                .MethodCode = DbString(row, "method_code"),
                .MethodName = DbString(row, "method_name"),
                .TransactionCount = DbInt(row, "transaction_count"),
                .Amount = DbDec(row, "amount")
            }

            model.CashMovementSummaryRows.Add(rowModel)
            model.Totals.CashMovementAmount += rowModel.Amount

            ' Group text is trimmed and upper-cased so 'Cash', 'CASH' and ' cash ' match alike.
            ' Cash and Card amounts both add to the combined cash-and-card total and to their own
            ' bucket; anything else, an empty group included, goes to the other bucket. E.g. rows
            ' Cash 100, Card 50, Other 20 give combined 150, cash 100, card 50, other 20 and
            ' overall 170.
            Select Case rowModel.MovementGroup.Trim().ToUpperInvariant()
                Case "CASHCARD"
                    model.Totals.CashMovementCashCardAmount += rowModel.Amount
                Case "CASH"
                    model.Totals.CashMovementCashCardAmount += rowModel.Amount
                    model.Totals.CashMovementCashAmount += rowModel.Amount
                Case "CARD"
                    model.Totals.CashMovementCashCardAmount += rowModel.Amount
                    model.Totals.CashMovementCardAmount += rowModel.Amount
                Case Else
                    model.Totals.CashMovementOtherAmount += rowModel.Amount
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Table 18: movement lines in SQL order, copied without totals.
    ''' </summary>
    Private Shared Sub MapCashMovementDetails(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 19 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(18).Rows
            model.CashMovementDetailRows.Add(New PosCashMovementDetailRow() With {
                .SalesDate = DbDate(row, "sales_date"),
                .MovementGroup = DbString(row, "movement_group"),
                .GroupOrder = DbInt(row, "group_order"),
                .SourceType = DbString(row, "source_type"),
                .DocumentNo = DbString(row, "document_no"),
                .DocumentType = DbString(row, "document_type"),
                .Description = DbString(row, "descr"),
                .MethodCode = DbString(row, "method_code"),
                .MethodName = DbString(row, "method_name"),
                .Amount = DbDec(row, "amount"),
                .UserName = DbString(row, "user_name")
            })
        Next
    End Sub

    ''' <summary>
    ''' Table 19: adjustment groups, added to the model and to its adjustment totals.
    ''' </summary>
    Private Shared Sub MapAdjustmentSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 20 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(19).Rows
            Dim rowModel As New PosAdjustmentSummaryRow() With {
                .AdjustmentTypeCode = DbString(row, "adjustment_type_code"),
                .AdjustmentNameEn = DbString(row, "adjustment_name_en"),
                .AdjustmentNameAr = DbString(row, "adjustment_name_ar"),
                .ProcessingKind = DbString(row, "processing_kind"),
                .EffectSign = DbInt(row, "effect_sign"),
                .AdjustmentCount = DbInt(row, "adjustment_count"),
                .Amount = DbDec(row, "adjustment_amount"),
                .TaxAmount = DbDec(row, "adjustment_tax"),
                .NetImpact = DbDec(row, "net_impact")
            }

            ' Groups whose amount, tax and net impact are all zero are dropped from both the rows
            ' and the totals.
            If rowModel.Amount = 0D AndAlso rowModel.TaxAmount = 0D AndAlso rowModel.NetImpact = 0D Then
                Continue For
            End If

            model.AdjustmentSummaryRows.Add(rowModel)
            model.Totals.AdjustmentAmount += rowModel.Amount
            model.Totals.AdjustmentTaxAmount += rowModel.TaxAmount
            model.Totals.AdjustmentNetImpact += rowModel.NetImpact
        Next
    End Sub


    ''' <summary>
    ''' Table 5: group summary rows, copied without totals.
    ''' </summary>
    Private Shared Sub MapGroupSummary(ByVal ds As DataSet, ByVal model As PosSummaryReportModel)
        If ds.Tables.Count < 6 Then
            Exit Sub
        End If

        For Each row As DataRow In ds.Tables(5).Rows
            model.GroupSummaryRows.Add(New PosGroupSummaryRow() With {
                .GroupCode = DbString(row, "group_code"),
                .GroupName = DbString(row, "group_name"),
                .SalesQty = DbDec(row, "sales_qty"),
                .ReturnQty = DbDec(row, "return_qty"),
                .NetQty = DbDec(row, "net_qty"),
                .GrossSales = DbDec(row, "gross_sales"),
                .ReturnAmount = DbDec(row, "return_amount"),
                .NetSales = DbDec(row, "net_sales"),
                .NetCost = DbDec(row, "net_cost")
            })
        Next
    End Sub

    ''' <summary>
    ''' A missing row, a missing column and DBNull all give an empty string, and values are trimmed,
    ''' so mappers never receive Nothing and can read tables that lack a column.
    ''' </summary>
    Private Shared Function DbString(ByVal row As DataRow, ByVal columnName As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse IsDBNull(row(columnName)) Then
            Return String.Empty
        End If

        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Strips customer prefixes from a code in two steps: first a '/Cust/' segment in three casings
    ''' collapses to '/', then any remaining 'Cust/' in the same three casings is removed; e.g.
    ''' 'A/Cust/100' becomes 'A/100' and 'Cust/100' becomes '100'. Blank input returns an empty
    ''' string.
    ''' </summary>
    Private Shared Function NormalizeCustomerCode(ByVal value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return String.Empty
        End If

        Dim cleaned As String = value.Trim()

        cleaned = cleaned.Replace("/Cust/", "/")
        cleaned = cleaned.Replace("/cust/", "/")
        cleaned = cleaned.Replace("/CUST/", "/")

        ' Catches 'Cust/' with no slash before it, such as at the start of a code; replacement is
        ' case-sensitive, so casings other than the three listed remain.
        cleaned = cleaned.Replace("Cust/", "")
        cleaned = cleaned.Replace("cust/", "")
        cleaned = cleaned.Replace("CUST/", "")

        Return cleaned
    End Function

    ''' <summary>
    ''' Reads a numeric column as Decimal, returning 0 for a missing row or column, DBNull, or text
    ''' that parses in neither culture. Conversion goes through text, so any numeric type the
    ''' provider returns is handled the same way.
    ''' </summary>
    Private Shared Function DbDec(ByVal row As DataRow, ByVal columnName As String) As Decimal
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse IsDBNull(row(columnName)) Then
            Return 0D
        End If

        ' First try invariant parsing, then fall back to the current culture.
        Dim invariantValue As Decimal
        ' Formatting with the invariant culture before parsing invariantly makes numeric column
        ' values round-trip; e.g. a decimal 12.5 becomes '12.5' and parses back to 12.5 whatever
        ' the machine's culture.
        If Decimal.TryParse(Convert.ToString(row(columnName), CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, invariantValue) Then
            Return invariantValue
        End If

        Dim currentValue As Decimal
        If Decimal.TryParse(Convert.ToString(row(columnName)), NumberStyles.Any, CultureInfo.CurrentCulture, currentValue) Then
            Return currentValue
        End If

        Return 0D
    End Function

    ''' <summary>
    ''' Parses the column's text as an integer, returning 0 for a missing column, DBNull or
    ''' non-integer text; e.g. '7' gives 7, while text with a decimal point such as '7.0' gives 0.
    ''' </summary>
    Private Shared Function DbInt(ByVal row As DataRow, ByVal columnName As String) As Integer
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse IsDBNull(row(columnName)) Then
            Return 0
        End If

        Dim value As Integer
        If Integer.TryParse(Convert.ToString(row(columnName)), value) Then
            Return value
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Non-nullable form of DbNullableDate: a missing or unparseable value becomes Date.MinValue,
    ''' so model rows never hold Nothing for these dates.
    ''' </summary>
    Private Shared Function DbDate(ByVal row As DataRow, ByVal columnName As String) As DateTime
        Dim valueOrNothing As DateTime? = DbNullableDate(row, columnName)
        If valueOrNothing.HasValue Then
            Return valueOrNothing.Value
        End If

        Return Date.MinValue
    End Function

    ''' <summary>
    ''' Converts the value to text and parses it back with the current culture, so a DateTime column
    ''' round-trips; a missing column, DBNull or unparseable text gives Nothing. Columns the batch
    ''' built with CONVERT(date, ...) arrive with a midnight time part.
    ''' </summary>
    Private Shared Function DbNullableDate(ByVal row As DataRow, ByVal columnName As String) As DateTime?
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse IsDBNull(row(columnName)) Then
            Return Nothing
        End If

        Dim value As DateTime
        If Date.TryParse(Convert.ToString(row(columnName)), value) Then
            Return value
        End If

        Return Nothing
    End Function

End Class
