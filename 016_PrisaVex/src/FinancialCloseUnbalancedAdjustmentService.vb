' Posts approved balancing lines that zero out unbalanced journals in one fiscal period, or posts
' nothing. The public entry point first checks the request, the period, the confirmation code and
' the adjustment account through the repository. It then opens a single SQL transaction, confirms
' the audit table and its columns, and reloads the unbalanced journals. For each journal it
' inserts an offsetting line, an audit row and a recomputed header amount. It re-runs validation
' before committing, and after the commit it logs a close run whose failure does not undo the
' posting.
Option Strict On

Imports System.Data.SqlClient
Imports System.Text

Public Class FinancialCloseUnbalancedAdjustmentService
    ''' <summary>
    ''' Applied to the difference after rounding to three decimals, so only a difference that rounds
    ''' to exactly 0.000 is skipped: 0.0004 rounds to 0.000 and is skipped, while 0.0005 rounds away
    ''' from zero to 0.001, which exceeds this value and is posted.
    ''' </summary>
    Private Const BalanceTolerance As Decimal = 0.0005D
    ''' <summary>
    ''' Used only for checks and logging outside the transaction; every write to the journals goes
    ''' through the shared private helpers on the transaction's connection.
    ''' </summary>
    Private ReadOnly _repository As FinancialCloseRepository

    Public Sub New()
        _repository = New FinancialCloseRepository()
    End Sub

    ''' <summary>
    ''' Returns a failed result with a status code and English and Arabic messages for each rejected
    ''' precondition, instead of throwing. Writing starts only after every check passes, and
    ''' exceptions during the transaction come back as POST_FAILED with the stage that failed.
    ''' </summary>
    Public Function ExecuteApprovedUnbalancedAdjustment(request As UnbalancedJournalAdjustmentRequest) As FinancialCloseResult
        If request Is Nothing Then
            Return Fail("REQUEST_REQUIRED", "Unbalanced-journal adjustment request is required.", "طلب تسوية القيد غير المتوازن مطلوب.")
        End If

        Dim period = _repository.LoadPeriod(request.FiscalPeriodId)
        If period Is Nothing Then
            Return Fail("PERIOD_NOT_FOUND", "Selected fiscal period was not found.", "لم يتم العثور على الفترة المالية المحددة.")
        End If
        ' Only HARD_CLOSED blocks posting, compared without regard to case; a null status counts
        ' as empty and passes.
        If String.Equals(If(period.StatusCode, ""), "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
            Return Fail("PERIOD_CLOSED", "The selected period is already hard closed.", "الفترة المحددة مقفلة نهائياً بالفعل.")
        End If

        If String.IsNullOrWhiteSpace(request.ReasonText) OrElse String.IsNullOrWhiteSpace(request.ApprovedBy) Then
            Return Fail("APPROVAL_REQUIRED", "Reason and approval are required before posting an adjustment.", "يجب إدخال السبب والاعتماد قبل ترحيل التسوية.")
        End If

        ' The operator must type the period's own code, compared after trimming and without regard
        ' to case, so a request cannot post into a different period by mistake.
        Dim expectedCode = ExpectedConfirmationCode(period)
        If Not String.Equals((If(request.ConfirmationCode, "")).Trim(), expectedCode, StringComparison.OrdinalIgnoreCase) Then
            Return Fail("CONFIRMATION", "Confirmation code does not match the selected fiscal period.", "رمز التأكيد لا يطابق الفترة المالية المحددة.")
        End If

        ' A blank account falls back to the repository's retained-earnings account. The account
        ' must then exist and be a balance-sheet account, so the correction never lands on a
        ' profit-and-loss account.
        Dim adjustmentAccountRef = (If(request.AdjustmentAccountRef, "")).Trim()
        If String.IsNullOrWhiteSpace(adjustmentAccountRef) Then
            adjustmentAccountRef = _repository.LoadRetainedEarningsAccount()
        End If
        If String.IsNullOrWhiteSpace(adjustmentAccountRef) Then
            Return Fail("ACCOUNT_REQUIRED", "Adjustment account is required.", "حساب التسوية مطلوب.")
        End If
        If Not _repository.AccountExists(adjustmentAccountRef) Then
            Return Fail("ACCOUNT_INVALID", "The selected adjustment account does not exist.", "حساب التسوية المحدد غير موجود.")
        End If
        If Not _repository.IsBalanceSheetAccount(adjustmentAccountRef) Then
            Return Fail("ACCOUNT_TYPE", "The selected adjustment account must be a balance-sheet account.", "يجب أن يكون حساب التسوية من حسابات الميزانية.")
        End If

        ' These running totals feed the result details and the close-run log after the commit.
        ' Lines posted inside a rolled-back transaction are never counted in a returned result.
        Dim adjustedJournalCount As Integer = 0
        Dim firstAdjustmentTranRef As Integer = 0
        Dim totalDebit As Decimal = 0D
        Dim totalCredit As Decimal = 0D
        ' Updated before each risky step so that the catch block can report where the failure
        ' happened.
        Dim currentStage As String = FinancialCloseText.T("Preparing adjustment.", "تجهيز التسوية.")

        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then
                Return Fail("CONNECTION", "Database connection is not available.", "اتصال قاعدة البيانات غير متاح.")
            End If

            Dim tx As SqlTransaction = Nothing
            Try
                currentStage = FinancialCloseText.T("Starting database transaction.", "بدء معاملة قاعدة البيانات.")
                ' Every insert and update below, plus both validation reloads, share this
                ' transaction, so the post-check sees the lines just written while they are still
                ' uncommitted.
                tx = con.BeginTransaction("financial_close_unbalanced_adjustment")

                currentStage = FinancialCloseText.T("Checking adjustment audit table.", "فحص جدول تدقيق التسوية.")
                ' Checked inside the transaction before any write. Because the audit row is
                ' written for every posted line, a missing or incomplete table would leave
                ' adjustments with no audit trail.
                If Not TableExists(con, tx, "dbo.acc_close_unbalanced_adjustment") Then
                    tx.Rollback()
                    Return Fail("AUDIT_TABLE_REQUIRED", "Financial close adjustment audit table is missing. Run the current database upgrade package before posting this repair.", "جدول تدقيق تسويات الإقفال غير موجود. شغل حزمة ترقية قاعدة البيانات الحالية قبل ترحيل هذا الإصلاح.")
                End If
                If Not HasRequiredAuditSchema(con, tx) Then
                    tx.Rollback()
                    Return Fail("AUDIT_SCHEMA_REQUIRED", "Financial close adjustment audit table is incomplete. Run the current database upgrade package again before posting this repair.", "جدول تدقيق تسويات الإقفال غير مكتمل. شغل حزمة ترقية قاعدة البيانات الحالية مرة أخرى قبل ترحيل هذا الإصلاح.")
                End If

                currentStage = FinancialCloseText.T("Reloading unbalanced journals.", "إعادة تحميل القيود غير المتوازنة.")
                ' Reloaded here rather than taken from the caller, so the list reflects the data
                ' at posting time. An empty list rolls back the unused transaction and returns
                ' success with nothing posted.
                Dim unbalancedJournals = FinancialCloseValidationService.LoadUnbalancedJournals(con, tx, period)
                If unbalancedJournals.Count = 0 Then
                    tx.Rollback()
                    Return New FinancialCloseResult() With {
                        .Success = True,
                        .StatusCode = "NO_UNBALANCED_JOURNALS",
                        .MessageEn = "No unbalanced journals remain for the selected period.",
                        .MessageAr = "لا توجد قيود غير متوازنة متبقية للفترة المحددة."
                    }
                End If
                For Each journal As UnbalancedJournalInfo In unbalancedJournals
                    currentStage = FinancialCloseText.T("Checking previous repair for Tran Ref ", "فحص تسوية سابقة للقيد رقم ") & journal.TranRef.ToString()
                    ' Any earlier audit row for the same period and journal rejects the whole
                    ' batch, not just that journal, so one journal can never be repaired twice
                    ' automatically.
                    If HasPriorAdjustment(con, tx, period.FiscalPeriodId, journal.TranRef) Then
                        tx.Rollback()
                        Return Fail("DUPLICATE_REPAIR", "A prior close adjustment exists for one of the unbalanced journals. Review the journal manually before posting another repair.", "توجد تسوية إقفال سابقة لأحد القيود غير المتوازنة. راجع القيد يدوياً قبل ترحيل تسوية أخرى.")
                    End If

                    ' The adjustment is the negated, rounded difference. For example, a difference
                    ' of 12.3456 rounds to 12.346 and gives an adjustment of -12.346, which
                    ' becomes a credit of 12.346 and a debit of 0.
                    Dim differenceAmount = Decimal.Round(journal.DifferenceAmount, 3, MidpointRounding.AwayFromZero)
                    Dim adjustmentAmount = Decimal.Multiply(differenceAmount, -1D)
                    If Math.Abs(adjustmentAmount) <= BalanceTolerance Then
                        Continue For
                    End If

                    ' Exactly one side is non-zero; a positive adjustment is posted as a debit and
                    ' a negative one as a credit, always as a positive amount.
                    Dim adjustmentDebit = If(adjustmentAmount > 0D, adjustmentAmount, 0D)
                    Dim adjustmentCredit = If(adjustmentAmount < 0D, Decimal.Negate(adjustmentAmount), 0D)
                    ' Capped at 500 characters to match the NVarChar(500) description parameter.
                    Dim description = LimitText("FIN_CLOSE_UNBAL_ADJ " & period.PeriodCode & " approved by " & request.ApprovedBy, 500)

                    currentStage = FinancialCloseText.T("Posting adjustment line for Tran Ref ", "ترحيل سطر التسوية للقيد رقم ") & journal.TranRef.ToString()
                    ' The new line reuses the journal's tran_ref and date, so it becomes part of
                    ' the same journal, and its identity value links it to the audit row.
                    Dim adjustmentTranId = InsertAdjustmentLine(con, tx, journal.TranRef, journal.TranDate, adjustmentAccountRef, adjustmentAmount, adjustmentDebit, adjustmentCredit, description)
                    currentStage = FinancialCloseText.T("Writing adjustment audit for Tran Ref ", "تسجيل تدقيق التسوية للقيد رقم ") & journal.TranRef.ToString()
                    ' The raw difference is passed here; the audit helper rounds it the same way
                    ' as above, so the stored difference matches the amount actually posted.
                    InsertAdjustmentAudit(con, tx, period.FiscalPeriodId, journal.TranRef, adjustmentTranId, adjustmentAccountRef, journal.DifferenceAmount, adjustmentDebit, adjustmentCredit, request)
                    currentStage = FinancialCloseText.T("Recalculating header amount for Tran Ref ", "إعادة حساب مبلغ رأس القيد رقم ") & journal.TranRef.ToString()
                    ' Must run after the insert so that the header total includes the new
                    ' adjustment line.
                    RecalculateHeaderAmount(con, tx, journal.TranRef)

                    adjustedJournalCount += 1
                    ' Holds the first journal actually adjusted. It stays 0 if every journal was
                    ' skipped within tolerance, and in that case success is still reported with a
                    ' count of 0.
                    If firstAdjustmentTranRef = 0 Then firstAdjustmentTranRef = journal.TranRef
                    totalDebit += adjustmentDebit
                    totalCredit += adjustmentCredit
                Next

                currentStage = FinancialCloseText.T("Running post-adjustment validation.", "تشغيل تحقق ما بعد التسوية.")
                ' A second reload inside the same transaction. If any journal is still unbalanced,
                ' the rollback discards every line and audit row written in this call.
                Dim remainingJournals = FinancialCloseValidationService.LoadUnbalancedJournals(con, tx, period)
                If remainingJournals.Count > 0 Then
                    tx.Rollback()
                    Return Fail("POSTCHECK_FAILED", "Unbalanced journals still exist after the proposed repair. No adjustment was posted.", "ما زالت توجد قيود غير متوازنة بعد التسوية المقترحة. لم يتم ترحيل أي تسوية.")
                End If

                currentStage = FinancialCloseText.T("Committing adjustment.", "اعتماد التسوية.")
                tx.Commit()
                ' Clearing the reference tells the catch and finally blocks that the transaction
                ' is complete, so a committed transaction is neither rolled back nor disposed
                ' there.
                tx = Nothing
            Catch ex As Exception
                If tx IsNot Nothing Then
                    Try
                        ' A rollback error is swallowed so that the original exception and stage
                        ' are what get reported.
                        tx.Rollback()
                    Catch
                    End Try
                End If
                Return FailWithException("POST_FAILED", "Could not post the approved unbalanced-journal adjustment.", "تعذر ترحيل تسوية القيود غير المتوازنة المعتمدة.", currentStage, ex)
            Finally
                ' Disposes the transaction on the early-return rollback paths and after a caught
                ' exception; it is already Nothing after a commit.
                If tx IsNot Nothing Then tx.Dispose()
            End Try
        End Using

        ' Runs after the commit and outside the transaction. If logging the close run fails,
        ' closeRunId stays 0 and the posted adjustment remains committed.
        Dim closeRunId As Integer = 0
        Try
            ' The full text is built and then trimmed and capped at 900 characters by LimitText
            ' before it is stored.
            Dim details = "Approved UNBAL adjustment by " & request.ApprovedBy & ". Account: " & adjustmentAccountRef & ". Journals: " & adjustedJournalCount.ToString() & ". Reason: " & request.ReasonText
            closeRunId = _repository.InsertCloseRun(period.FiscalPeriodId, "UNBAL_ADJ", "SUCCESS", LimitText(details, 900), firstAdjustmentTranRef)
        Catch
            closeRunId = 0
        End Try

        Return New FinancialCloseResult() With {
            .Success = True,
            .StatusCode = "UNBAL_ADJUSTED",
            .MessageEn = "Unbalanced journals were adjusted and validation can continue.",
            .MessageAr = "تمت تسوية القيود غير المتوازنة ويمكن متابعة التحقق.",
            .GeneratedTranRef = firstAdjustmentTranRef,
            .CloseRunId = closeRunId,
            .Details = BuildDetails(period, adjustmentAccountRef, adjustedJournalCount, totalDebit, totalCredit)
        }
    End Function

    ''' <summary>
    ''' Writes one ledger row for the journal and returns the identity value that SCOPE_IDENTITY
    ''' gives for this insert, which becomes adjustment_tran_id in the audit row.
    ''' </summary>
    Private Shared Function InsertAdjustmentLine(con As SqlConnection, tx As SqlTransaction, tranRef As Integer, tranDate As DateTime, accountRef As String, amount As Decimal, debitAmount As Decimal, creditAmount As Decimal, description As String) As Integer
        Using cmd As New SqlCommand("INSERT INTO dbo.acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref, descr, stampdatetime)
 VALUES (@tranRef, @tranDate, @userId, @currCode, @rate, @amt, @drAmt, @crAmt, @accRef, @descr, GETDATE());
 SELECT CAST(SCOPE_IDENTITY() AS int);", con, tx)
            cmd.Parameters.Add("@tranRef", SqlDbType.Int).Value = tranRef
            cmd.Parameters.Add("@tranDate", SqlDbType.DateTime).Value = tranDate
            cmd.Parameters.Add("@userId", SqlDbType.VarChar, 50).Value = CurrentUser()
            cmd.Parameters.Add("@currCode", SqlDbType.VarChar, 50).Value = CurrentCurrency()
            ' The rate is fixed at 1, and all money parameters use precision 18 and scale 3,
            ' matching the three-decimal rounding used for the amounts.
            Dim rateParam = cmd.Parameters.Add("@rate", SqlDbType.Decimal) : rateParam.Precision = 18 : rateParam.Scale = 3 : rateParam.Value = 1D
            Dim amountParam = cmd.Parameters.Add("@amt", SqlDbType.Decimal) : amountParam.Precision = 18 : amountParam.Scale = 3 : amountParam.Value = amount
            Dim debitParam = cmd.Parameters.Add("@drAmt", SqlDbType.Decimal) : debitParam.Precision = 18 : debitParam.Scale = 3 : debitParam.Value = debitAmount
            Dim creditParam = cmd.Parameters.Add("@crAmt", SqlDbType.Decimal) : creditParam.Precision = 18 : creditParam.Scale = 3 : creditParam.Value = creditAmount
            cmd.Parameters.Add("@accRef", SqlDbType.VarChar, 50).Value = accountRef
            cmd.Parameters.Add("@descr", SqlDbType.NVarChar, 500).Value = If(description, "")
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Records who approved the adjustment, why, the confirmation code that was entered, and the
    ''' debit and credit posted, keyed by period and tran_ref; HasPriorAdjustment reads these keys
    ''' later.
    ''' </summary>
    Private Shared Sub InsertAdjustmentAudit(con As SqlConnection, tx As SqlTransaction, periodId As Integer, tranRef As Integer, adjustmentTranId As Integer, accountRef As String, differenceAmount As Decimal, debitAmount As Decimal, creditAmount As Decimal, request As UnbalancedJournalAdjustmentRequest)
        Using cmd As New SqlCommand("INSERT INTO dbo.acc_close_unbalanced_adjustment
        (fiscal_period_id, tran_ref, adjustment_tran_id, adjustment_account_ref, difference_amount, adjustment_debit, adjustment_credit, reason_text, approved_by, confirmation_code, created_by, created_at)
 VALUES (@periodId, @tranRef, @adjustmentTranId, @accountRef, @differenceAmount, @debitAmount, @creditAmount, @reasonText, @approvedBy, @confirmationCode, @createdBy, GETDATE());", con, tx)
            cmd.Parameters.Add("@periodId", SqlDbType.Int).Value = periodId
            cmd.Parameters.Add("@tranRef", SqlDbType.Int).Value = tranRef
            cmd.Parameters.Add("@adjustmentTranId", SqlDbType.Int).Value = adjustmentTranId
            cmd.Parameters.Add("@accountRef", SqlDbType.VarChar, 50).Value = accountRef
            Dim differenceParam = cmd.Parameters.Add("@differenceAmount", SqlDbType.Decimal) : differenceParam.Precision = 18 : differenceParam.Scale = 3 : differenceParam.Value = Decimal.Round(differenceAmount, 3, MidpointRounding.AwayFromZero)
            Dim debitParam = cmd.Parameters.Add("@debitAmount", SqlDbType.Decimal) : debitParam.Precision = 18 : debitParam.Scale = 3 : debitParam.Value = debitAmount
            Dim creditParam = cmd.Parameters.Add("@creditAmount", SqlDbType.Decimal) : creditParam.Precision = 18 : creditParam.Scale = 3 : creditParam.Value = creditAmount
            ' Each free-text value is trimmed and cut to its column width so that long input is
            ' stored truncated instead of failing the insert.
            cmd.Parameters.Add("@reasonText", SqlDbType.NVarChar, 500).Value = LimitText(request.ReasonText, 500)
            cmd.Parameters.Add("@approvedBy", SqlDbType.NVarChar, 100).Value = LimitText(request.ApprovedBy, 100)
            cmd.Parameters.Add("@confirmationCode", SqlDbType.NVarChar, 100).Value = LimitText(request.ConfirmationCode, 100)
            cmd.Parameters.Add("@createdBy", SqlDbType.VarChar, 50).Value = CurrentUser()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Counts how many of the twelve required column names exist on the audit table. Names are
    ''' unique per table, so a count of 12 means all of them are present; a missing table makes
    ''' OBJECT_ID null and the count 0.
    ''' </summary>
    Private Shared Function HasRequiredAuditSchema(con As SqlConnection, tx As SqlTransaction) As Boolean
        Using cmd As New SqlCommand("SELECT COUNT(*)
 FROM sys.columns
 WHERE object_id = OBJECT_ID(N'dbo.acc_close_unbalanced_adjustment')
   AND name IN (
        N'fiscal_period_id',
        N'tran_ref',
        N'adjustment_tran_id',
        N'adjustment_account_ref',
        N'difference_amount',
        N'adjustment_debit',
        N'adjustment_credit',
        N'reason_text',
        N'approved_by',
        N'confirmation_code',
        N'created_by',
        N'created_at'
   );", con, tx)
            Dim total As Integer = Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            Return total = 12
        End Using
    End Function

    ''' <summary>
    ''' Sets the header amount to the sum of all positive debits across the journal's lines,
    ''' including the adjustment just inserted. If there is no header row for the journal, nothing
    ''' is updated.
    ''' </summary>
    Private Shared Sub RecalculateHeaderAmount(con As SqlConnection, tx As SqlTransaction, tranRef As Integer)
        Using cmd As New SqlCommand("UPDATE dbo.acc_tran_header
 SET amt = (
        SELECT ISNULL(SUM(CASE WHEN ISNULL(drAmt,0) > 0 THEN ISNULL(drAmt,0) ELSE 0 END), 0)
        FROM dbo.acc_trans_master
        WHERE tran_ref = @tranRef
 )
 WHERE tran_ref = @tranRef;", con, tx)
            cmd.Parameters.Add("@tranRef", SqlDbType.Int).Value = tranRef
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Scoped to both period and journal, so an earlier repair of the same tran_ref in a different
    ''' period does not block this one.
    ''' </summary>
    Private Shared Function HasPriorAdjustment(con As SqlConnection, tx As SqlTransaction, periodId As Integer, tranRef As Integer) As Boolean
        Using cmd As New SqlCommand("SELECT COUNT(*) FROM dbo.acc_close_unbalanced_adjustment WHERE fiscal_period_id=@periodId AND tran_ref=@tranRef;", con, tx)
            cmd.Parameters.Add("@periodId", SqlDbType.Int).Value = periodId
            cmd.Parameters.Add("@tranRef", SqlDbType.Int).Value = tranRef
            Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0)) > 0
        End Using
    End Function

    Private Shared Function TableExists(con As SqlConnection, tx As SqlTransaction, objectName As String) As Boolean
        ' The 'U' type restricts the match to user tables; a view or a missing name gives NULL,
        ' which comes back as DBNull.
        Using cmd As New SqlCommand("SELECT OBJECT_ID(@objectName, 'U');", con, tx)
            cmd.Parameters.Add("@objectName", SqlDbType.NVarChar, 256).Value = objectName
            Dim value = cmd.ExecuteScalar()
            Return value IsNot Nothing AndAlso value IsNot DBNull.Value
        End Using
    End Function

    ''' <summary>
    ''' Prefers the trimmed PeriodCode. Without one, it builds the start year, a dash and PeriodNo
    ''' padded to two digits, so PeriodNo 3 gives the year followed by -03.
    ''' </summary>
    Private Shared Function ExpectedConfirmationCode(period As FiscalPeriodInfo) As String
        If period Is Nothing Then Return String.Empty
        If Not String.IsNullOrWhiteSpace(period.PeriodCode) Then Return period.PeriodCode.Trim()
        Return period.StartDate.Year.ToString() & "-" & period.PeriodNo.ToString("00")
    End Function

    ''' <summary>
    ''' Produces one labelled line each for the period, account, count and totals, with totals
    ''' formatted to three decimals.
    ''' </summary>
    Private Shared Function BuildDetails(period As FiscalPeriodInfo, accountRef As String, adjustedCount As Integer, totalDebit As Decimal, totalCredit As Decimal) As String
        Dim sb As New StringBuilder()
        sb.AppendLine(FinancialCloseText.T("Period: ", "الفترة: ") & ExpectedConfirmationCode(period))
        sb.AppendLine(FinancialCloseText.T("Adjustment account: ", "حساب التسوية: ") & accountRef)
        sb.AppendLine(FinancialCloseText.T("Adjusted journals: ", "عدد القيود التي تمت تسويتها: ") & adjustedCount.ToString())
        sb.AppendLine(FinancialCloseText.T("Posted debit: ", "إجمالي المدين المرحل: ") & totalDebit.ToString("0.000"))
        sb.AppendLine(FinancialCloseText.T("Posted credit: ", "إجمالي الدائن المرحل: ") & totalCredit.ToString("0.000"))
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns an empty string when the default currency is blank or cannot be read, so the insert
    ''' still gets a value.
    ''' </summary>
    Private Shared Function CurrentCurrency() As String
        Try
            Dim currCode = Convert.ToString(Code.Default_Currency_Code)
            If Not String.IsNullOrWhiteSpace(currCode) Then Return currCode
        Catch
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Falls back to "system" when no user id is available, so the user columns are never blank.
    ''' </summary>
    Private Shared Function CurrentUser() As String
        Try
            Dim usrId = Convert.ToString(Code.usr_id)
            If Not String.IsNullOrWhiteSpace(usrId) Then Return usrId
        Catch
        End Try
        Return "system"
    End Function

    ''' <summary>
    ''' Trims first and then truncates. A null value becomes empty, and a maxLength of 0 or less
    ''' means no limit.
    ''' </summary>
    Private Shared Function LimitText(value As String, maxLength As Integer) As String
        Dim textValue = (If(value, "")).Trim()
        If maxLength > 0 AndAlso textValue.Length > maxLength Then Return textValue.Substring(0, maxLength)
        Return textValue
    End Function

    Private Shared Function Fail(status As String, messageEn As String, messageAr As String) As FinancialCloseResult
        Return New FinancialCloseResult() With {.Success = False, .StatusCode = status, .MessageEn = messageEn, .MessageAr = messageAr}
    End Function

    ''' <summary>
    ''' Keeps the generic status and messages and adds the failed stage and a cleaned error text in
    ''' Details.
    ''' </summary>
    Private Shared Function FailWithException(status As String, messageEn As String, messageAr As String, stage As String, ex As Exception) As FinancialCloseResult
        Dim result = Fail(status, messageEn, messageAr)
        result.Details = BuildSafeExceptionDetails(stage, ex)
        Return result
    End Function

    Private Shared Function BuildSafeExceptionDetails(stage As String, ex As Exception) As String
        Dim sb As New StringBuilder()
        If Not String.IsNullOrWhiteSpace(stage) Then
            sb.AppendLine(FinancialCloseText.T("Failed stage: ", "مرحلة الفشل: ") & stage)
        End If
        ' SQL errors report their server error number along with the message; any other exception
        ' reports only its message.
        Dim sqlEx = TryCast(ex, SqlException)
        If sqlEx IsNot Nothing Then
            sb.AppendLine(FinancialCloseText.T("SQL error number: ", "رقم خطأ SQL: ") & sqlEx.Number.ToString())
            sb.AppendLine(FinancialCloseText.T("SQL message: ", "رسالة SQL: ") & CleanErrorMessage(sqlEx.Message))
        ElseIf ex IsNot Nothing Then
            sb.AppendLine(FinancialCloseText.T("Error: ", "الخطأ: ") & CleanErrorMessage(ex.Message))
        End If
        Return sb.ToString()
    End Function

    Private Shared Function CleanErrorMessage(message As String) As String
        ' Turns line breaks into spaces and repeatedly collapses double spaces until none remain,
        ' so the message fits on one line. It then caps the text at 700 characters plus "...".
        Dim cleaned = (If(message, "")).Replace(vbCr, " ").Replace(vbLf, " ").Trim()
        While cleaned.Contains("  ")
            cleaned = cleaned.Replace("  ", " ")
        End While
        If cleaned.Length > 700 Then cleaned = cleaned.Substring(0, 700) & "..."
        Return cleaned
    End Function

End Class
