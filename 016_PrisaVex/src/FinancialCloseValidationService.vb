' Checks a fiscal period's journal data in SQL Server before it is closed and returns a list of
' ValidationIssue records marked BLOCKING, WARNING or INFO. ValidatePeriod loads the period
' through the repository, opens one connection, runs a fixed series of count queries plus the
' unbalanced-journal query, and turns each finding into an issue. The shared helpers flatten
' issues into a DataTable and count severities so callers can tell whether closing is blocked. The
' shared LoadUnbalancedJournals overload accepts an optional transaction, so it can run inside a
' caller's own transaction.
Imports System.Data
Imports System.Data.SqlClient

Public Class FinancialCloseValidationService
    Private ReadOnly _repository As New FinancialCloseRepository()

    ''' <summary>
    ''' Issues come out in check order: account references, one entry per unbalanced journal, amount
    ''' sync, late postings, then opening balance. A missing period returns a single BLOCKING issue
    ''' before any query runs.
    ''' </summary>
    Public Function ValidatePeriod(periodId As Integer) As List(Of ValidationIssue)
        Dim issues As New List(Of ValidationIssue)()
        Dim period = _repository.LoadPeriod(periodId)

        If period Is Nothing Then
            issues.Add(New ValidationIssue With {
                .Severity = "BLOCKING",
                .RuleCode = "PERIOD",
                .ModuleName = "Accounts",
                .Description = FinancialCloseText.T("Selected fiscal period was not found.", "لم يتم العثور على الفترة المالية المحددة.")
            })
            Return issues
        End If

        ' A Nothing connection is reported as a CONNECTION issue instead of being dereferenced,
        ' and the remaining checks are skipped.
        Using con = GetConnection(60)
            If con Is Nothing Then
                issues.Add(New ValidationIssue With {
                    .Severity = "BLOCKING",
                    .RuleCode = "CONNECTION",
                    .ModuleName = "Accounts",
                    .Description = FinancialCloseText.T("Database connection is not available.", "اتصال قاعدة البيانات غير متاح.")
                })
                Return issues
            End If

            ' The range test (>= start and < end plus one day) takes in every time on the end
            ' date; a line stamped 18:00 on the last day still counts. A line is flagged if
            ' acc_ref is null, blank, or has no match in acc_master, since the left join then
            ' leaves a.acc_ref null.
            Dim invalidAccountRefCount = ScalarInt(
                con,
                "SELECT COUNT(*) FROM acc_trans_master m INNER JOIN acc_tran_header h ON h.tran_ref=m.tran_ref LEFT JOIN acc_master a ON a.acc_ref=m.acc_ref WHERE h.tran_date >= @s AND h.tran_date < DATEADD(day,1,@e) AND (m.acc_ref IS NULL OR LTRIM(RTRIM(m.acc_ref))='' OR a.acc_ref IS NULL);",
                period.StartDate,
                period.EndDate)

            If invalidAccountRefCount > 0 Then
                issues.Add(BuildIssue("BLOCKING", "ACC_REF", invalidAccountRefCount.ToString() + FinancialCloseText.T(" journal lines have invalid account reference.", " سطر قيد يحتوي على حساب غير صحيح.")))
            End If

            ' No transaction is passed here. Each unbalanced journal becomes its own BLOCKING
            ' issue rather than being folded into one count.
            For Each journal In LoadUnbalancedJournals(con, Nothing, period)
                issues.Add(BuildUnbalancedIssue(journal))
            Next

            ' The stored amt must equal drAmt minus crAmt within 0.0005. For example, drAmt 100,
            ' crAmt 0 and amt 99.999 differ by 0.001, so that line is counted.
            Dim staleAmtCount = ScalarInt(
                con,
                "SELECT COUNT(*)
 FROM acc_tran_header h
 INNER JOIN acc_trans_master m ON m.tran_ref=h.tran_ref
 WHERE h.tran_date >= @s AND h.tran_date < DATEADD(day,1,@e)
   AND ABS(ISNULL(m.amt,0) - (ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0))) > 0.0005;",
                period.StartDate,
                period.EndDate)

            If staleAmtCount > 0 Then
                issues.Add(BuildIssue("BLOCKING", "AMT_SYNC", staleAmtCount.ToString() + FinancialCloseText.T(" journal lines have stale derived amount values. Run the financial amount repair package before closing.", " سطر قيد يحتوي على قيمة مشتقة غير متطابقة. شغل حزمة إصلاح القيم المالية قبل الإقفال.")))
            End If

            ' If either column is absent from the schema, the batch returns 0 and this check
            ' passes. Otherwise it counts headers whose date falls in a HARD_CLOSED period and
            ' whose stamp is later than that period's hard_closed_at. YE_CLOSE and OPEN documents
            ' are left out.
            Dim latePostingsCount = ScalarInt(
                con,
                "IF COL_LENGTH('dbo.acc_tran_header','stampdatetime') IS NULL
   OR COL_LENGTH('dbo.acc_fiscal_period','hard_closed_at') IS NULL
BEGIN
    SELECT 0;
END
ELSE
BEGIN
    SELECT COUNT(*)
    FROM acc_tran_header h
    INNER JOIN acc_fiscal_period p
            ON h.tran_date >= p.start_date
           AND h.tran_date < DATEADD(day, 1, p.end_date)
    WHERE h.tran_date >= @s AND h.tran_date < DATEADD(day,1,@e)
      AND UPPER(ISNULL(p.status_code,'')) = 'HARD_CLOSED'
      AND p.hard_closed_at IS NOT NULL
      AND h.stampdatetime > p.hard_closed_at
      AND UPPER(ISNULL(h.from_doc_type,'')) NOT IN ('YE_CLOSE','OPEN');
END",
                period.StartDate,
                period.EndDate)

            If latePostingsCount > 0 Then
                issues.Add(BuildIssue("BLOCKING", "LATE_POST", latePostingsCount.ToString() + FinancialCloseText.T(" postings were created after the period hard-close timestamp.", " قيد تم إنشاؤه بعد وقت الإقفال النهائي للفترة.")))
            End If

            ' This counts OPEN headers across the whole calendar year of the period start, not
            ' just the period dates. A missing one is only a WARNING.
            Dim openBalanceCount = ScalarInt(
                con,
                "SELECT COUNT(*) FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='OPEN' AND YEAR(tran_date)=@y;",
                period.StartDate,
                period.EndDate,
                period.StartDate.Year)

            If openBalanceCount = 0 Then
                issues.Add(BuildIssue("WARNING", "OPEN_BAL", FinancialCloseText.T("No OPEN opening-balance journal found for fiscal year ", "لا يوجد قيد افتتاح للسنة المالية ") + period.StartDate.Year.ToString() + "."))
            End If
        End Using

        ' TB_READY is added only when the list is empty. A period with just a WARNING therefore
        ' gets no INFO line.
        If issues.Count = 0 Then
            issues.Add(BuildIssue("INFO", "TB_READY", FinancialCloseText.T("Validation passed for selected period.", "تم التحقق من الفترة المحددة بنجاح."), "TB"))
        End If

        Return issues
    End Function

    ''' <summary>
    ''' A missing period or connection yields an empty list, which callers cannot tell apart from a
    ''' fully balanced period.
    ''' </summary>
    Public Function LoadUnbalancedJournals(periodId As Integer) As List(Of UnbalancedJournalInfo)
        Dim period = _repository.LoadPeriod(periodId)
        If period Is Nothing Then Return New List(Of UnbalancedJournalInfo)()

        Using con = GetConnection(60)
            If con Is Nothing Then Return New List(Of UnbalancedJournalInfo)()
            Return LoadUnbalancedJournals(con, Nothing, period)
        End Using
    End Function

    ''' <summary>
    ''' Returns journals in the period whose debit and credit sums differ by more than 0.0005,
    ''' ordered by date and then tran_ref. A null connection or period returns an empty list.
    ''' </summary>
    Friend Shared Function LoadUnbalancedJournals(con As SqlConnection, tx As SqlTransaction, period As FiscalPeriodInfo) As List(Of UnbalancedJournalInfo)
        Dim results As New List(Of UnbalancedJournalInfo)()
        If con Is Nothing OrElse period Is Nothing Then Return results

        Using cmd As New SqlCommand(
            "SELECT h.tran_ref,
        ISNULL(h.tran_date, @s) AS tran_date,
        ISNULL(h.from_doc_ref, '') AS reference_no,
        ISNULL(h.descr, '') AS description,
        SUM(ISNULL(m.drAmt,0)) AS debit_total,
        SUM(ISNULL(m.crAmt,0)) AS credit_total,
        SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS difference_amount
 FROM acc_tran_header h
 INNER JOIN acc_trans_master m ON m.tran_ref=h.tran_ref
 WHERE h.tran_date >= @s AND h.tran_date < DATEADD(day,1,@e)
 GROUP BY h.tran_ref, ISNULL(h.tran_date, @s), ISNULL(h.from_doc_ref, ''), ISNULL(h.descr, '')
 HAVING ABS(SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0))) > 0.0005
 ORDER BY ISNULL(h.tran_date, @s), h.tran_ref;", con)

            ' The transaction is attached only when given; a command on a connection with an open
            ' transaction needs it set.
            If tx IsNot Nothing Then cmd.Transaction = tx
            ' These parameters are typed explicitly as DateTime, unlike ScalarInt, which infers
            ' types through AddWithValue.
            cmd.Parameters.Add("@s", SqlDbType.DateTime).Value = period.StartDate
            cmd.Parameters.Add("@e", SqlDbType.DateTime).Value = period.EndDate

            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    ' tran_ref must be convertible to Int32, or the conversion throws partway
                    ' through the read.
                    Dim item As New UnbalancedJournalInfo With {
                        .TranRef = Convert.ToInt32(dr("tran_ref")),
                        .TranDate = Convert.ToDateTime(dr("tran_date")),
                        .ReferenceNo = Convert.ToString(dr("reference_no")),
                        .Description = Convert.ToString(dr("description")),
                        .DebitTotal = Convert.ToDecimal(mycon.IsNull(dr("debit_total"), 0D)),
                        .CreditTotal = Convert.ToDecimal(mycon.IsNull(dr("credit_total"), 0D)),
                        .DifferenceAmount = Convert.ToDecimal(mycon.IsNull(dr("difference_amount"), 0D))
                    }
                    results.Add(item)
                End While
            End Using
        End Using

        Return results
    End Function

    ''' <summary>
    ''' Every column holds strings, and null fields become empty strings, so no row carries DBNull.
    ''' Rows.Add arguments must stay in the same order as the columns. A null list gives an empty
    ''' table that still has the columns.
    ''' </summary>
    Public Shared Function ToDataTable(issues As List(Of ValidationIssue)) As DataTable
        Dim table As New DataTable("Validation")
        table.Columns.Add("Severity")
        table.Columns.Add("Rule Code")
        table.Columns.Add("Module")
        table.Columns.Add("Reference No")
        table.Columns.Add("Tran Ref")
        table.Columns.Add("Account Ref")
        table.Columns.Add("Description")

        If issues IsNot Nothing Then
            For Each item In issues
                table.Rows.Add(If(item.Severity, ""), If(item.RuleCode, ""), If(item.ModuleName, ""), If(item.ReferenceNo, ""), If(item.TranRef, ""), If(item.AccountRef, ""), If(item.Description, ""))
            Next
        End If

        Return table
    End Function

    ''' <summary>
    ''' Matching ignores case, and a null Severity is compared as an empty string. A null list
    ''' counts as 0.
    ''' </summary>
    Public Shared Function CountSeverity(issues As List(Of ValidationIssue), severity As String) As Integer
        If issues Is Nothing Then Return 0
        Dim count As Integer = 0
        For Each item In issues
            If String.Equals(If(item.Severity, ""), severity, StringComparison.OrdinalIgnoreCase) Then
                count += 1
            End If
        Next
        Return count
    End Function

    Public Shared Function HasBlocking(issues As List(Of ValidationIssue)) As Boolean
        Return CountSeverity(issues, "BLOCKING") > 0
    End Function

    ''' <summary>
    ''' Always sets the Accounts module and blank TranRef and AccountRef, so these issues show empty
    ''' cells in ToDataTable.
    ''' </summary>
    Private Shared Function BuildIssue(severity As String, ruleCode As String, description As String, Optional referenceNo As String = "") As ValidationIssue
        Return New ValidationIssue With {
            .Severity = severity,
            .RuleCode = ruleCode,
            .ModuleName = "Accounts",
            .ReferenceNo = referenceNo,
            .TranRef = "",
            .AccountRef = "",
            .Description = description
        }
    End Function

    Private Shared Function BuildUnbalancedIssue(journal As UnbalancedJournalInfo) As ValidationIssue
        ' A positive difference means debits exceed credits, so the adjustment goes to the credit
        ' side. For example, debit 150 and credit 100 give 50.000 and the side credit. A zero
        ' difference cannot reach here because of the HAVING filter.
        Dim side As String = If(journal.DifferenceAmount > 0D, FinancialCloseText.T("credit", "دائن"), FinancialCloseText.T("debit", "مدين"))
        Dim description As String =
            FinancialCloseText.T("Journal is not balanced. Difference (debit-credit): ", "القيد غير متوازن. الفرق (مدين-دائن): ") +
            journal.DifferenceAmount.ToString("0.000") +
            FinancialCloseText.T(". Required adjustment side: ", ". جهة التسوية المطلوبة: ") +
            side + "."

        Return New ValidationIssue With {
            .Severity = "BLOCKING",
            .RuleCode = "UNBAL",
            .ModuleName = "Accounts",
            .ReferenceNo = journal.ReferenceNo,
            .TranRef = journal.TranRef.ToString(),
            .AccountRef = "",
            .Description = description
        }
    End Function

    ''' <summary>
    ''' A parameter is added only when its name appears in the SQL text, so one helper serves
    ''' queries with different parameter sets. A year of 0 falls back to startDate.Year. A null
    ''' scalar becomes 0.
    ''' </summary>
    Private Shared Function ScalarInt(con As SqlConnection, sql As String, startDate As Date, endDate As Date, Optional year As Integer = 0) As Integer
        Using cmd As New SqlCommand(sql, con)
            If sql.Contains("@s") Then cmd.Parameters.AddWithValue("@s", startDate)
            If sql.Contains("@e") Then cmd.Parameters.AddWithValue("@e", endDate)
            If sql.Contains("@y") Then cmd.Parameters.AddWithValue("@y", If(year = 0, startDate.Year, year))
            Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
        End Using
    End Function
End Class
