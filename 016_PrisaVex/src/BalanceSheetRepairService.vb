' Diagnoses and repairs an unbalanced prior-year balance sheet before a fiscal year's OPEN journal
' is generated. Every public entry point starts from the balance-sheet summary that
' OpeningBalanceService returns for the year. DiagnoseForOpen turns that summary into
' severity-tagged issues, and BuildRepairPreview computes the would-be adjustment without writing
' anything. ExecuteApprovedOpenWithAdjustment checks the approval, can repair derived ledger
' amounts first, and then posts either the plain OPEN or an OPEN with a balancing line on an
' adjustment account. Customer and supplier GL links are checked against the OPEN preview lines,
' and the shared helpers flatten the results into display tables.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports LanriDex.Accounts

Public Class BalanceSheetRepairService

    ''' <summary>
    ''' A difference at or below this value counts as balanced. For example, a Difference of 0.004
    ''' gives BS_READY and a zero adjustment, while 0.006 gives BS_DIFF and an adjustment of -0.006.
    ''' The party check in LoadPartyIssues uses its own, tighter 0.0005 threshold.
    ''' </summary>
    Private Const BalanceTolerance As Decimal = 0.005D
    Private ReadOnly _repository As New FinancialCloseRepository()
    Private ReadOnly _opening As New OpeningBalanceService()

    ''' <summary>
    ''' Issues come out in a fixed order: exactly one balance result (BLOCKING BS_DIFF or INFO
    ''' BS_READY), an optional AMT_SYNC warning, then the AP/AR lines. When the summary cannot be
    ''' loaded, the list holds only NO_SOURCE. GetApArLinkedAccountIssues loads the summary again on
    ''' its own.
    ''' </summary>
    Public Function DiagnoseForOpen(fiscalYearId As Int32) As List(Of BalanceSheetDiagnosticIssue)
        Dim result As New List(Of BalanceSheetDiagnosticIssue)()
        Dim summary = _opening.GetBalanceSheetSummaryForOpen(fiscalYearId)
        If summary Is Nothing Then
            result.Add(New BalanceSheetDiagnosticIssue() With {.Severity = "BLOCKING", .RuleCode = "NO_SOURCE", .SourceName = "OPEN", .MessageText = FinancialCloseText.T("Could not load prior-year balance sheet summary.", "تعذر تحميل ملخص ميزانية السنة السابقة.")})
            Return result
        End If

        ' Math.Abs makes a surplus on either side of the balance sheet block generation in the
        ' same way.
        If Math.Abs(summary.Difference) > BalanceTolerance Then
            result.Add(New BalanceSheetDiagnosticIssue() With {.Severity = "BLOCKING", .RuleCode = "BS_DIFF", .SourceName = "Balance Sheet", .Amount = summary.Difference, .MessageText = FinancialCloseText.T("Balance sheet is not balanced. An approved OPEN adjustment is required.", "الميزانية غير متوازنة. يلزم اعتماد تسوية في قيد الافتتاح.")})
        Else
            result.Add(New BalanceSheetDiagnosticIssue() With {.Severity = "INFO", .RuleCode = "BS_READY", .SourceName = "Balance Sheet", .Amount = summary.Difference, .MessageText = FinancialCloseText.T("Balance sheet is balanced for OPEN generation.", "الميزانية متوازنة لتوليد قيد الافتتاح.")})
        End If

        ' Mismatches are counted only up to the summary's SourceEnd. Amount carries this row count
        ' rather than money, so ToDataTable shows a count of 12 as "12.000".
        Dim derivedCount = _repository.CountDerivedAmountMismatches(summary.SourceEnd)
        If derivedCount > 0 Then
            result.Add(New BalanceSheetDiagnosticIssue() With {.Severity = "WARNING", .RuleCode = "AMT_SYNC", .SourceName = "Ledger", .Amount = derivedCount, .MessageText = derivedCount.ToString() & FinancialCloseText.T(" derived amount values can be repaired by setting amt = drAmt - crAmt after approval.", " قيمة مشتقة يمكن إصلاحها بعد الاعتماد بتعيين amt = drAmt - crAmt.")})
        End If

        ' Each AP/AR line keeps its own severity, and its party label becomes the SourceName.
        For Each issue In GetApArLinkedAccountIssues(fiscalYearId)
            result.Add(New BalanceSheetDiagnosticIssue() With {
                .Severity = issue.Severity,
                .RuleCode = "AP_AR",
                .SourceName = issue.PartyType,
                .AccountRef = issue.AccountRef,
                .AccountName = issue.AccountName,
                .Amount = issue.BalanceAmount,
                .MessageText = issue.MessageText
            })
        Next
        Return result
    End Function

    ''' <summary>
    ''' The preview only reads data and performs no approval checks. If the summary is Nothing,
    ''' Difference, AdjustmentAmount and the mismatch count keep their defaults. ApArIssueCount is
    ''' still filled, and it is 0 whenever the second summary load also fails.
    ''' </summary>
    Public Function BuildRepairPreview(fiscalYearId As Int32, adjustmentAccountRef As String, reason As String) As BalanceSheetRepairPreview
        Dim summary = _opening.GetBalanceSheetSummaryForOpen(fiscalYearId)
        ' Concatenating with "" turns a Nothing reference into "" before Trim is called. A blank
        ' value then falls back to the suspense account from the repository.
        Dim account = (adjustmentAccountRef & "").Trim()
        If String.IsNullOrWhiteSpace(account) Then account = _repository.LoadSuspenseAccount()

        Dim preview As New BalanceSheetRepairPreview() With {
            .FiscalYearId = fiscalYearId,
            .AdjustmentAccountRef = account,
            .MessageText = If(reason, "")
        }
        If summary IsNot Nothing Then
            preview.SourceEnd = summary.SourceEnd
            preview.Difference = summary.Difference
            ' The adjustment is the negated difference, applied only beyond tolerance. For
            ' example, a Difference of 125.500 proposes -125.500, and a Difference of 0.003
            ' proposes 0.
            preview.AdjustmentAmount = If(Math.Abs(summary.Difference) > BalanceTolerance, -summary.Difference, 0D)
            preview.DerivedAmountMismatchCount = _repository.CountDerivedAmountMismatches(summary.SourceEnd)
        End If
        preview.ApArIssueCount = GetApArLinkedAccountIssues(fiscalYearId).Count
        Return preview
    End Function

    ''' <summary>
    ''' The checks run in a fixed order: request present, year found, reason and approver given,
    ''' confirmation matching the year code. Only after they pass does anything get written: the
    ''' optional derived-amount repair first, then either the plain OPEN or the adjusted journal.
    ''' </summary>
    Public Function ExecuteApprovedOpenWithAdjustment(request As BalanceSheetRepairRequest) As FinancialCloseResult
        If request Is Nothing Then Return Fail("REQUEST_REQUIRED", "Opening balance repair request is required.", "طلب إصلاح قيد الافتتاح مطلوب.")

        Dim fy = _repository.LoadFiscalYear(request.FiscalYearId)
        If fy Is Nothing Then Return Fail("YEAR_NOT_FOUND", "Selected fiscal year was not found.", "لم يتم العثور على السنة المالية المحددة.")
        If String.IsNullOrWhiteSpace(request.ReasonText) OrElse String.IsNullOrWhiteSpace(request.ApprovedBy) Then
            Return Fail("APPROVAL_REQUIRED", "Reason and approval are required before posting an OPEN adjustment.", "يجب إدخال السبب والاعتماد قبل ترحيل تسوية قيد الافتتاح.")
        End If
        ' The typed code is trimmed and compared case-insensitively, so " fy-a " matches a
        ' YearCode of "FY-A". A Nothing code becomes "" and never matches a non-empty YearCode.
        If Not String.Equals((request.ConfirmationCode & "").Trim(), fy.YearCode, StringComparison.OrdinalIgnoreCase) Then
            Return Fail("CONFIRMATION", "Confirmation code does not match the selected fiscal year.", "رمز التأكيد لا يطابق السنة المالية المحددة.")
        End If

        Dim summary = _opening.GetBalanceSheetSummaryForOpen(request.FiscalYearId)
        If summary Is Nothing Then Return Fail("NO_SOURCE", "Could not load prior-year balance sheet summary.", "تعذر تحميل ملخص ميزانية السنة السابقة.")

        Dim repairedCount = 0
        If request.ApplyDerivedAmountRepair Then
            ' The repair runs before the balance decision, and the summary is reloaded afterwards.
            ' This way the tolerance check below uses figures read after the repair.
            repairedCount = _repository.RepairDerivedAmountMismatches(summary.SourceEnd)
            summary = _opening.GetBalanceSheetSummaryForOpen(request.FiscalYearId)
            If summary Is Nothing Then Return Fail("NO_SOURCE", "Could not reload balance sheet summary after repair.", "تعذر إعادة تحميل ملخص الميزانية بعد الإصلاح.")
        End If

        Dim adjustmentAccountRef = (request.AdjustmentAccountRef & "").Trim()
        If String.IsNullOrWhiteSpace(adjustmentAccountRef) Then adjustmentAccountRef = _repository.LoadSuspenseAccount()
        ' The balanced path delegates fully to GenerateOpenFromPreviousYear and skips the
        ' adjustment-account checks. BuildDetails receives a zero amount here, so the account
        ' lines are left out. A Nothing result is returned as-is.
        If Math.Abs(summary.Difference) <= BalanceTolerance Then
            Dim cleanResult = _opening.GenerateOpenFromPreviousYear(request.FiscalYearId)
            If cleanResult IsNot Nothing Then
                cleanResult.Details = BuildDetails(summary, repairedCount, 0D, adjustmentAccountRef)
            End If
            Return cleanResult
        End If

        ' On the unbalanced path, the adjustment account must be non-blank, must exist, and must
        ' be a balance-sheet account. Each failure has its own status code.
        If String.IsNullOrWhiteSpace(adjustmentAccountRef) Then Return Fail("SUSPENSE_REQUIRED", "Suspense account is required before posting the approved OPEN adjustment.", "حساب التسوية مطلوب قبل ترحيل تسوية قيد الافتتاح المعتمدة.")
        If Not _repository.AccountExists(adjustmentAccountRef) Then Return Fail("SUSPENSE_INVALID", "The selected adjustment account does not exist.", "حساب التسوية المحدد غير موجود.")
        If Not _repository.IsBalanceSheetAccount(adjustmentAccountRef) Then Return Fail("SUSPENSE_TYPE", "The selected adjustment account must be a balance-sheet account.", "يجب أن يكون حساب التسوية من حسابات الميزانية.")

        ' These preview lines are the same source GetApArLinkedAccountIssues uses for its
        ' membership set. An empty preview stops posting, even when there is a difference to book.
        Dim preview = _opening.GetBalanceSheetPreviewForOpen(request.FiscalYearId)
        If preview.Count = 0 Then Return Fail("NO_SOURCE", "Could not generate OPEN journal because no source balances were found.", "تعذر توليد قيد الافتتاح لعدم وجود أرصدة مصدر.")

        ' The journal is dated at the fiscal year start. Its document reference is "OPEN-"
        ' followed by that start year.
        Dim tranDate = fy.StartDate
        ' The reference comes from GetExistingOpenTranRef. The OpenBalance posting below updates
        ' an existing OPEN journal under it and replaces its lines, or inserts one when it is 0.
        Dim tran As New DoubleEntery() With {
            .tran_ref = _repository.GetExistingOpenTranRef(request.FiscalYearId),
            .tran_date = tranDate,
            .from_doc_ref = "OPEN-" & fy.StartDate.Year.ToString(),
            .from_doc_type = "OPEN",
            .Description = "Approved OPEN generated from " & summary.SourceEnd.ToString("yyyy-MM-dd"),
            .sub_code = String.Empty,
            .sub_name = String.Empty,
            .Enteries = New List(Of AccountEntery)()
        }

        ' Each preview line becomes one entry. The signed ClosingBalance goes into amt in the
        ' default currency at rate 1.0, with tran_id 0 on every line.
        For Each line In preview
            tran.Enteries.Add(New AccountEntery() With {
                .acc_ref = line.AccountRef,
                .amt = line.ClosingBalance,
                .curr_code = Code.Default_Currency_Code,
                .rate = 1.0,
                .tran_id = 0,
                .user_id = Code.usr_id,
                .descr = "Auto opening balance " & fy.StartDate.Year.ToString()
            })
        Next

        ' The balancing line negates the summary Difference. For example, a Difference of 40.250
        ' posts -40.250 to the adjustment account, the same figure BuildRepairPreview proposed.
        Dim adjustmentAmount = -summary.Difference
        tran.Enteries.Add(New AccountEntery() With {
            .acc_ref = adjustmentAccountRef,
            .amt = adjustmentAmount,
            .curr_code = Code.Default_Currency_Code,
            .rate = 1.0,
            .tran_id = 0,
            .user_id = Code.usr_id,
            .descr = "Approved opening balance adjustment"
        })

        ' The connection is disposed when the Using block ends. The English failure text comes
        ' from Transactions.GetLastFailureMessage with a fixed fallback, while the Arabic text is
        ' always the fixed message.
        Using connection = Code.GetConnection(60)
            If connection Is Nothing Then Return Fail("CONNECTION", "Database connection is not available.", "اتصال قاعدة البيانات غير متاح.")
            If Not Transactions.Update_Tran(tran, connection, Code.usr_id, Code.Default_Currency_Code, Transactions.EnteryMode.OpenBalance) Then
                Return Fail("POST_FAILED", Transactions.GetLastFailureMessage("Could not generate OPEN journal."), "تعذر توليد قيد الافتتاح.")
            End If
        End Using

        ' A close run is recorded only when LoadPeriods returns at least one period, and it is
        ' attached to the first one returned. Otherwise CloseRunId stays 0 in the result.
        Dim closeRunId = 0
        Dim firstPeriod = _repository.LoadPeriods(request.FiscalYearId).FirstOrDefault()
        If firstPeriod IsNot Nothing Then
            ' The approver, the reason, the account and the amount (to three decimals) are stored
            ' as free text with the close run, together with the posted tran_ref.
            Dim closeRunDetails = "Approved OPEN adjustment by " & request.ApprovedBy & ". Reason: " & request.ReasonText & ". Adjustment account: " & adjustmentAccountRef & ". Adjustment amount: " & adjustmentAmount.ToString("0.000")
            closeRunId = _repository.InsertCloseRun(firstPeriod.FiscalPeriodId, "OPEN", "SUCCESS", closeRunDetails, tran.tran_ref)
        End If

        ' Details are built from the post-repair summary, so the difference shown is the one the
        ' adjustment was based on.
        Return New FinancialCloseResult() With {
            .Success = True,
            .StatusCode = "OPEN_ADJUSTED",
            .MessageEn = "OPEN journal generated with approved adjustment.",
            .MessageAr = "تم توليد قيد الافتتاح مع تسوية معتمدة.",
            .GeneratedTranRef = tran.tran_ref,
            .CloseRunId = closeRunId,
            .Details = BuildDetails(summary, repairedCount, adjustmentAmount, adjustmentAccountRef)
        }
    End Function

    ''' <summary>
    ''' Customers are scanned first and suppliers second, each ordered by code, with all lines
    ''' appended to one list. Each party's linked account is compared against the set of accounts
    ''' that appear in the OPEN preview. The list is empty when the summary cannot be loaded.
    ''' </summary>
    Public Function GetApArLinkedAccountIssues(fiscalYearId As Int32) As List(Of ApArReconciliationLine)
        Dim result As New List(Of ApArReconciliationLine)()
        Dim summary = _opening.GetBalanceSheetSummaryForOpen(fiscalYearId)
        If summary Is Nothing Then Return result

        ' Blank references are skipped. OrdinalIgnoreCase lets "ar100" in a party row match
        ' "AR100" in the preview.
        Dim previewRefs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each line In _opening.GetBalanceSheetPreviewForOpen(fiscalYearId)
            If Not String.IsNullOrWhiteSpace(line.AccountRef) Then previewRefs.Add(line.AccountRef)
        Next

        ' Only customer rows whose partyType, converted to text and trimmed, is one of the listed
        ' values pass the filter. An empty or NULL partyType also passes, through ISNULL.
        LoadPartyIssues(result, "cust_master", FinancialCloseText.T("Customer", "عميل"), summary.SourceEnd, previewRefs, "LTRIM(RTRIM(ISNULL(CONVERT(nvarchar(50), t.partyType), N''))) IN (N'', N'1', N'3', N'Customer', N'Both')")
        ' The supplier source is already schema-qualified and has no extra filter, so every row is
        ' checked.
        LoadPartyIssues(result, "dbo.vw_supplier_party", FinancialCloseText.T("Supplier", "مورد"), summary.SourceEnd, previewRefs)
        Return result
    End Function

    ''' <summary>
    ''' Seven columns are added by header text only. Amount is pre-formatted as text with three
    ''' decimals. A Nothing list still returns the table with its headers and no rows.
    ''' </summary>
    Public Shared Function ToDataTable(issues As List(Of BalanceSheetDiagnosticIssue)) As DataTable
        Dim table As New DataTable()
        table.Columns.Add(FinancialCloseText.T("Severity", "الخطورة"))
        table.Columns.Add(FinancialCloseText.T("Rule", "القاعدة"))
        table.Columns.Add(FinancialCloseText.T("Source", "المصدر"))
        table.Columns.Add(FinancialCloseText.T("Account", "الحساب"))
        table.Columns.Add(FinancialCloseText.T("Account Name", "اسم الحساب"))
        table.Columns.Add(FinancialCloseText.T("Amount", "المبلغ"))
        table.Columns.Add(FinancialCloseText.T("Message", "الرسالة"))
        If issues Is Nothing Then Return table

        For Each issue In issues
            table.Rows.Add(issue.Severity, issue.RuleCode, issue.SourceName, issue.AccountRef, issue.AccountName, issue.Amount.ToString("0.000"), issue.MessageText)
        Next
        Return table
    End Function

    ''' <summary>
    ''' This works like ToDataTable, with nine columns. BalanceAmount is formatted to three decimals
    ''' as text, and a Nothing list yields an empty table with headers.
    ''' </summary>
    Public Shared Function ApArToDataTable(lines As List(Of ApArReconciliationLine)) As DataTable
        Dim table As New DataTable()
        table.Columns.Add(FinancialCloseText.T("Severity", "الخطورة"))
        table.Columns.Add(FinancialCloseText.T("Type", "النوع"))
        table.Columns.Add(FinancialCloseText.T("Code", "الكود"))
        table.Columns.Add(FinancialCloseText.T("Name", "الاسم"))
        table.Columns.Add(FinancialCloseText.T("Account", "الحساب"))
        table.Columns.Add(FinancialCloseText.T("Account Name", "اسم الحساب"))
        table.Columns.Add(FinancialCloseText.T("Account Type", "نوع الحساب"))
        table.Columns.Add(FinancialCloseText.T("Balance", "الرصيد"))
        table.Columns.Add(FinancialCloseText.T("Message", "الرسالة"))
        If lines Is Nothing Then Return table

        For Each line In lines
            table.Rows.Add(line.Severity, line.PartyType, line.PartyCode, line.PartyName, line.AccountRef, line.AccountName, line.AccountType, line.BalanceAmount.ToString("0.000"), line.MessageText)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Results are added to the caller's list. The method returns silently without adding anything
    ''' when there is no connection or the named table or view does not exist.
    ''' </summary>
    Private Sub LoadPartyIssues(result As List(Of ApArReconciliationLine), tableName As String, partyType As String, sourceEnd As Date, previewRefs As HashSet(Of String), Optional extraWhere As String = "")
        Using connection = Code.GetConnection(60)
            If connection Is Nothing Then Return

            ' An unqualified name gets a dbo. prefix for the existence check only. "cust_master"
            ' is checked as "dbo.cust_master", while "dbo.vw_supplier_party" is checked unchanged.
            Dim objectName = If(tableName.IndexOf("."c) >= 0, tableName, "dbo." & tableName)
            ' OBJECT_ID with 'U' or 'V' accepts either a user table or a view, so both party
            ' sources pass the same test.
            Using check As New SqlCommand("SELECT CASE WHEN OBJECT_ID(@objectName, 'U') IS NOT NULL OR OBJECT_ID(@objectName, 'V') IS NOT NULL THEN 1 ELSE 0 END;", connection)
                check.Parameters.AddWithValue("@objectName", objectName)
                Dim exists = check.ExecuteScalar()
                If exists Is Nothing OrElse exists Is DBNull.Value OrElse Convert.ToInt32(exists) = 0 Then Return
            End Using

            ' The extra condition is wrapped in parentheses and ANDed after WHERE 1=1, so any OR
            ' inside it cannot widen the filter.
            Dim extra = If(String.IsNullOrWhiteSpace(extraWhere), "", " AND (" & extraWhere & ")")
            ' The LEFT JOINs keep parties with missing or unknown accounts, so they surface with
            ' an empty acc_name. acc_type falls back to the parent account's type. The balance is
            ' the sum of drAmt minus crAmt over transactions dated on or before sourceEnd, and a
            ' party with no such transactions gets 0.
            Dim sql = "SELECT t.code,
        ISNULL(t.name,'') AS party_name,
        ISNULL(t.acc_ref,'') AS acc_ref,
        ISNULL(a.acc_name,'') AS acc_name,
        ISNULL(a.acc_type, p.acc_type) AS acc_type,
        ISNULL(b.balance_amt,0) AS balance_amt
 FROM " & tableName & " t
 LEFT JOIN acc_master a ON a.acc_ref=t.acc_ref
 LEFT JOIN acc_master p ON p.acc_ref=a.parent_acc_ref
 LEFT JOIN (
        SELECT m.acc_ref, SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS balance_amt
        FROM acc_tran_header h
        INNER JOIN acc_trans_master m ON m.tran_ref=h.tran_ref
        WHERE h.tran_date <= @sourceEnd
        GROUP BY m.acc_ref
 ) b ON b.acc_ref=t.acc_ref
  WHERE 1=1
 " & extra & "
  ORDER BY t.code;"

            Using command As New SqlCommand(sql, connection)
                command.Parameters.AddWithValue("@sourceEnd", sourceEnd)
                Using reader = command.ExecuteReader()
                    ' The first matching rule wins: a blank reference, then a missing account
                    ' name, then a nonzero balance on a non-balance-sheet type, then a nonzero
                    ' balance missing from the preview. For example, a balance of 0.0004 counts as
                    ' zero, so no balance rule fires.
                    While reader.Read()
                        Dim accRef = Convert.ToString(reader("acc_ref"))
                        Dim accName = Convert.ToString(reader("acc_name"))
                        Dim accType = Convert.ToString(reader("acc_type"))
                        Dim balance = Convert.ToDecimal(mycon.IsNull(reader("balance_amt"), 0D))
                        Dim severity = ""
                        Dim reason = ""
                        If String.IsNullOrWhiteSpace(accRef) Then
                            severity = "BLOCKING"
                            reason = FinancialCloseText.T("Party has no linked GL account reference.", "لا يوجد حساب أستاذ مرتبط بهذا الطرف.")
                        ElseIf String.IsNullOrWhiteSpace(accName) Then
                            severity = "BLOCKING"
                            reason = FinancialCloseText.T("Linked GL account does not exist.", "حساب الأستاذ المرتبط غير موجود.")
                        ElseIf Not IsBalanceSheetType(accType) AndAlso Math.Abs(balance) > 0.0005D Then
                            severity = "BLOCKING"
                            reason = FinancialCloseText.T("Linked GL account has balance but is not a balance-sheet account.", "الحساب المرتبط له رصيد لكنه ليس من حسابات الميزانية.")
                        ElseIf Math.Abs(balance) > 0.0005D AndAlso Not previewRefs.Contains(accRef) Then
                            severity = "BLOCKING"
                            reason = FinancialCloseText.T("Linked GL account has balance but is missing from OPEN preview.", "الحساب المرتبط له رصيد لكنه غير موجود في معاينة قيد الافتتاح.")
                        End If

                        ' Rows that match no rule are dropped. Every reported party line is
                        ' BLOCKING.
                        If Not String.IsNullOrWhiteSpace(severity) Then
                            result.Add(New ApArReconciliationLine() With {
                                .PartyType = partyType,
                                .PartyCode = Convert.ToString(reader("code")),
                                .PartyName = Convert.ToString(reader("party_name")),
                                .AccountRef = accRef,
                                .AccountName = accName,
                                .AccountType = accType,
                                .BalanceAmount = balance,
                                .Severity = severity,
                                .MessageText = reason
                            })
                        End If
                    End While
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The type is trimmed and upper-cased, then tested by substring and exact match. "Current
    ''' Assets" contains ASSET and "Liabilities" contains LIAB, so both pass. "EQ", "AS" and "AST"
    ''' must match exactly, and "Revenue", an empty string or Nothing return False.
    ''' </summary>
    Private Shared Function IsBalanceSheetType(accountType As String) As Boolean
        Dim normalized = (accountType & "").Trim().ToUpperInvariant()
        Return normalized.Contains("ASSET") OrElse normalized.Contains("LIAB") OrElse normalized.Contains("EQUITY") OrElse normalized = "AST" OrElse normalized = "AS" OrElse normalized = "LIAB" OrElse normalized = "LIABILITY" OrElse normalized = "EQ"
    End Function

    ''' <summary>
    ''' The summary lines appear only when a summary is given, and the repaired count is always
    ''' included. The account and amount lines appear only when the amount exceeds BalanceTolerance,
    ''' which is why the clean path passing 0 omits them.
    ''' </summary>
    Private Shared Function BuildDetails(summary As BalanceSheetSummary, repairedCount As Integer, adjustmentAmount As Decimal, adjustmentAccountRef As String) As String
        Dim builder As New StringBuilder()
        If summary IsNot Nothing Then
            builder.AppendLine(FinancialCloseText.T("Source end: ", "نهاية المصدر: ") & summary.SourceEnd.ToString("yyyy-MM-dd"))
            builder.AppendLine(FinancialCloseText.T("Balance difference: ", "فرق الميزانية: ") & summary.Difference.ToString("0.000"))
        End If
        builder.AppendLine(FinancialCloseText.T("Derived amount rows repaired: ", "عدد القيم المشتقة التي تم إصلاحها: ") & repairedCount.ToString())
        If Math.Abs(adjustmentAmount) > BalanceTolerance Then
            builder.AppendLine(FinancialCloseText.T("Adjustment account: ", "حساب التسوية: ") & adjustmentAccountRef)
            builder.AppendLine(FinancialCloseText.T("Adjustment amount: ", "مبلغ التسوية: ") & adjustmentAmount.ToString("0.000"))
        End If
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Every early exit goes through here. Success is False, and all fields other than the status
    ''' and the two messages keep their defaults.
    ''' </summary>
    Private Shared Function Fail(status As String, messageEn As String, messageAr As String) As FinancialCloseResult
        Return New FinancialCloseResult() With {
            .Success = False,
            .StatusCode = status,
            .MessageEn = messageEn,
            .MessageAr = messageAr
        }
    End Function

End Class
