' Posts the year-end closing journal, which moves each income and expense account's net for a
' period into a retained-earnings account, then hard-closes the period. It can also remove that
' journal. ExecuteYearEndClose chains period checks, a duplicate check, validation and
' GetProfitLossPreview into one journal posted through Accounts.Transactions, then tags the
' journal header, records a close run and requests a report. A duplicate is detected by either a
' journal header with doc type YE_CLOSE and the ref from BuildYearEndDocRef, or a SUCCESS YEAR_END
' run row. RemoveYearEndEntry clears both in one database transaction. Each method opens its own
' connection, so nested calls use separate connections.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports LanriDex

Public Class YearEndCloseService
    ''' <summary>
    ''' Each instance creates its own repository and validation service, separate from those in
    ''' PeriodCloseService.
    ''' </summary>
    Private ReadOnly _repository As New FinancialCloseRepository()
    Private ReadOnly _validation As New FinancialCloseValidationService()

    ''' <summary>
    ''' This ref is the only link between a period and its journal, so lookup and removal both
    ''' rebuild it the same way. It is the year of StartDate plus PeriodNo padded to two digits; for
    ''' example, period 7 gives the suffix -P07. A null period gives a fixed placeholder ref.
    ''' </summary>
    Public Function BuildYearEndDocRef(period As FiscalPeriodInfo) As String
        If period Is Nothing Then
            Return "YE-0000-P00"
        End If
        Return "YE-" & period.StartDate.Year.ToString() & "-P" & period.PeriodNo.ToString("00")
    End Function

    ''' <summary>
    ''' True if either marker exists. A FAILED or REVERSED run row alone does not count, but a
    ''' posted journal does, even when its run was recorded as FAILED.
    ''' </summary>
    Public Function HasYearEndEntry(periodId As Integer) As Boolean
        Return GetExistingYearEndTranRef(periodId) > 0 OrElse HasSuccessfulRun(periodId)
    End Function

    ''' <summary>
    ''' Returns 0 for a missing period, no connection or no matching header, and callers treat 0 as
    ''' none. Doc type and ref are matched case-insensitively, and the highest tran_ref wins when
    ''' several match.
    ''' </summary>
    Public Function GetExistingYearEndTranRef(periodId As Integer) As Integer
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(periodId)
        If period Is Nothing Then
            Return 0
        End If

        Dim docRef As String = BuildYearEndDocRef(period)
        Using cnDoc As SqlConnection = Code.GetConnection(60)
            If cnDoc Is Nothing Then
                Return 0
            End If

            Using cmd As New SqlCommand("SELECT TOP 1 tran_ref FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='YE_CLOSE' AND UPPER(ISNULL(from_doc_ref,''))=UPPER(@r) ORDER BY tran_ref DESC;", cnDoc)
                cmd.Parameters.AddWithValue("@r", docRef)
                Dim obj As Object = cmd.ExecuteScalar()
                If obj Is Nothing OrElse obj Is DBNull.Value Then
                    Return 0
                End If
                Return Convert.ToInt32(obj)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Nets debit minus credit per account over this period's dates only. It includes accounts
    ''' whose own type, or else the parent's type, reads as income or expense. Earlier YE_CLOSE
    ''' journals are excluded so a rerun is not netted against its own closing. The end date is made
    ''' inclusive by comparing below the following day, and nets within 0.0005 of zero are dropped.
    ''' A missing period, no connection or no activity all return an empty list.
    ''' </summary>
    Public Function GetProfitLossPreview(periodId As Integer, retainedAccRef As String) As List(Of ProfitLossPreviewLine)
        Dim result As New List(Of ProfitLossPreviewLine)
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(periodId)
        If period Is Nothing Then
            Return result
        End If

        Using cnDoc As SqlConnection = Code.GetConnection(60)
            If cnDoc Is Nothing Then
                Return result
            End If

            Dim sql As String =
"SELECT m.acc_ref,
        ISNULL(a.acc_name,'') AS acc_name,
        ISNULL(a.acc_type, p.acc_type) AS acc_type,
        SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS net_amt
 FROM acc_tran_header h
 INNER JOIN acc_trans_master m ON m.tran_ref=h.tran_ref
 LEFT JOIN acc_master a ON a.acc_ref=m.acc_ref
 LEFT JOIN acc_master p ON p.acc_ref=a.parent_acc_ref
 WHERE h.tran_date >= @s AND h.tran_date < DATEADD(day,1,@e)
   AND UPPER(ISNULL(h.from_doc_type,'')) <> 'YE_CLOSE'
   AND (
        UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%INCOME%'
        OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%EXPENSE%'
        OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) IN ('INC','EXP','REVENUE')
   )
 GROUP BY m.acc_ref, ISNULL(a.acc_name,''), ISNULL(a.acc_type, p.acc_type)
 HAVING ABS(SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0))) > 0.0005
 ORDER BY ISNULL(a.acc_type, p.acc_type), m.acc_ref;"

            Using cmd As New SqlCommand(sql, cnDoc)
                cmd.Parameters.AddWithValue("@s", period.StartDate)
                cmd.Parameters.AddWithValue("@e", period.EndDate)
                Using rd As SqlDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        ' CloseAmount is the negated net, which brings the account back to zero.
                        ' For example, an income account with net -1000 gets +1000, and an expense
                        ' with net 600 gets -600.
                        Dim netAmt As Decimal = Convert.ToDecimal(rd("net_amt"))
                        result.Add(New ProfitLossPreviewLine With {
                            .AccountRef = Convert.ToString(rd("acc_ref")),
                            .AccountName = Convert.ToString(rd("acc_name")),
                            .AccountType = Convert.ToString(rd("acc_type")),
                            .NetAmount = netAmt,
                            .CloseAmount = -netAmt
                        })
                    End While
                End Using
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Each check returns a failure before anything is written, in this order: period exists, ends
    ''' on 31 December, is not HARD_CLOSED, has a retained-earnings account, has no existing
    ''' year-end entry, has no blocking issues, and yields at least one P&amp;L line.
    ''' </summary>
    Public Function ExecuteYearEndClose(request As FinancialCloseRequest) As FinancialCloseResult
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(request.FiscalPeriodId)
        If period Is Nothing Then
            Return Fail("PERIOD_NOT_FOUND", "Selected fiscal period was not found.", "لم يتم العثور على الفترة المالية المحددة.")
        End If

        ' Only the end date's month and day are tested, not where the period starts or how long it
        ' is.
        If period.EndDate.Month <> 12 OrElse period.EndDate.Day <> 31 Then
            Return Fail("NOT_YEAR_END", "Year-end close is only allowed for a period ending on Dec 31.", "إقفال نهاية السنة مسموح فقط لفترة تنتهي في 31 ديسمبر.")
        End If

        If String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
            Return Fail("ALREADY_HARD", "Selected period is already hard-closed. Use Reopen Period first.", "الفترة المحددة مقفلة نهائيًا. استخدم إعادة فتح الفترة أولاً.")
        End If

        If String.IsNullOrWhiteSpace(request.RetainedEarningsAccount) Then
            Return Fail("RETAINED_REQUIRED", "Retained earnings account is required.", "حساب الأرباح المحتجزة مطلوب.")
        End If

        If HasYearEndEntry(request.FiscalPeriodId) Then
            Return Fail("YE_EXISTS", "Year-end close already posted for this period.", "تم ترحيل إقفال نهاية السنة لهذه الفترة بالفعل.")
        End If

        Dim issues = _validation.ValidatePeriod(request.FiscalPeriodId)
        If FinancialCloseValidationService.HasBlocking(issues) Then
            Return Fail("BLOCKING", "Blocking validation issues exist. Resolve them before execution.", "توجد مشاكل مانعة. يجب حلها قبل التنفيذ.")
        End If

        Dim plLines As List(Of ProfitLossPreviewLine) = GetProfitLossPreview(request.FiscalPeriodId, request.RetainedEarningsAccount)
        If plLines.Count = 0 Then
            Return Fail("NO_PL", "Year-end close failed or no P&L accounts were detected.", "فشل إقفال نهاية السنة أو لم يتم العثور على حسابات أرباح وخسائر.")
        End If

        Dim docRef As String = BuildYearEndDocRef(period)
        Dim dbe As New Accounts.DoubleEntery() With {
            .tran_ref = 0,
            .tran_date = period.EndDate,
            .from_doc_ref = docRef,
            .from_doc_type = "YE_CLOSE",
            .Description = "Year-end close for period " & period.PeriodCode,
            .sub_code = String.Empty,
            .sub_name = String.Empty,
            .Enteries = New List(Of Accounts.AccountEntery)()
        }

        ' totalNet sums the raw nets, not the close amounts, so the retained-earnings line offsets
        ' the close lines. With nets -1000 and 600, the close lines are +1000 and -600 and
        ' retained earnings gets -400, so the total is zero.
        Dim totalNet As Decimal = 0D
        For Each row In plLines
            dbe.Enteries.Add(New Accounts.AccountEntery() With {
                .acc_ref = row.AccountRef,
                .amt = row.CloseAmount,
                .curr_code = Code.Default_Currency_Code,
                .rate = 1,
                .tran_id = 0,
                .user_id = Code.usr_id,
                .descr = "Year-end closing"
            })
            totalNet += row.NetAmount
        Next

        dbe.Enteries.Add(New Accounts.AccountEntery() With {
            .acc_ref = request.RetainedEarningsAccount,
            .amt = totalNet,
            .curr_code = Code.Default_Currency_Code,
            .rate = 1,
            .tran_id = 0,
            .user_id = Code.usr_id,
            .descr = "Year-end retained earnings"
        })

        Using cnDoc As SqlConnection = Code.GetConnection(60)
            If cnDoc Is Nothing Then
                Return Fail("CONNECTION", "Database connection is not available.", "اتصال قاعدة البيانات غير متاح.")
            End If

            ' Checks the journal marker again just before posting, so a YE_CLOSE journal posted
            ' since the earlier check is not posted a second time.
            If GetExistingYearEndTranRef(request.FiscalPeriodId) > 0 Then
                Return Fail("YE_EXISTS", "Year-end close already posted for this period.", "تم ترحيل إقفال نهاية السنة لهذه الفترة بالفعل.")
            End If

            If Not Accounts.Transactions.Update_Tran(dbe, cnDoc, Code.usr_id, Code.Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then
                Return Fail("POST_FAILED", Accounts.Transactions.GetLastFailureMessage("Could not post YE_CLOSE journal."), "تعذر ترحيل قيد نهاية السنة.")
            End If

            ' Uses dbe.tran_ref as read after Update_Tran returns to tag the new header with the
            ' period id and the closing flag.
            Using cmd As New SqlCommand("UPDATE acc_tran_header SET fiscal_period_id=@pid, is_closing_entry=1 WHERE tran_ref=@ref;", cnDoc)
                cmd.Parameters.AddWithValue("@pid", request.FiscalPeriodId)
                cmd.Parameters.AddWithValue("@ref", dbe.tran_ref)
                cmd.ExecuteNonQuery()
            End Using
        End Using

        ' The journal is already posted at this point. A status failure is therefore recorded as a
        ' FAILED run carrying the tran_ref and returned with GeneratedTranRef set. The posted
        ' journal still blocks a rerun through GetExistingYearEndTranRef until RemoveYearEndEntry
        ' clears it.
        If Not _repository.UpdatePeriodStatus(request.FiscalPeriodId, "HARD_CLOSED", "") Then
            _repository.InsertCloseRun(request.FiscalPeriodId, "YEAR_END", "FAILED", "YE_CLOSE posted but period status update failed.", dbe.tran_ref)
            Return New FinancialCloseResult() With {
                .Success = False,
                .StatusCode = "STATUS_UPDATE_FAILED",
                .MessageEn = "YE_CLOSE posted, but period status could not be updated.",
                .MessageAr = "تم ترحيل قيد نهاية السنة، لكن تعذر تحديث حالة الفترة.",
                .GeneratedTranRef = dbe.tran_ref
            }
        End If

        Dim runId As Integer = _repository.InsertCloseRun(request.FiscalPeriodId, "YEAR_END", "SUCCESS", "Year-end closing journal posted.", dbe.tran_ref)
        Dim reportPath As String = SafeAutoReport(request.FiscalPeriodId, "YEAR_END")

        Return New FinancialCloseResult() With {
            .Success = True,
            .StatusCode = "YEAR_END_DONE",
            .MessageEn = "Year-end close completed successfully.",
            .MessageAr = "تم إقفال نهاية السنة بنجاح.",
            .GeneratedTranRef = dbe.tran_ref,
            .CloseRunId = runId,
            .ReportPath = reportPath
        }
    End Function

    ''' <summary>
    ''' Remove year-end closing entry from accounts (حذف قيد إقفال نهاية السنة)
    ''' </summary>
    Public Function RemoveYearEndEntry(periodId As Integer, reason As String) As Boolean
        ' A missing period returns True because there is nothing to remove. No connection returns
        ' False.
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(periodId)
        If period Is Nothing Then
            Return True
        End If

        Dim docRef As String = BuildYearEndDocRef(period)

        Using cnDoc As SqlConnection = Code.GetConnection(60)
            If cnDoc Is Nothing Then
                Return False
            End If

            ' Both deletes and the run update share one transaction, so they commit together or
            ' not at all. Any exception rolls back, a failing rollback is ignored, and the method
            ' returns False.
            Dim tx As SqlTransaction = cnDoc.BeginTransaction()
            Try
                ' Lines are deleted first because they are found through a join on the header
                ' rows. Deleting the headers first would leave these lines unmatched.
                Using cmdLines As New SqlCommand(
                    "DELETE m FROM acc_trans_master m INNER JOIN acc_tran_header h ON h.tran_ref=m.tran_ref WHERE UPPER(ISNULL(h.from_doc_type,''))='YE_CLOSE' AND UPPER(ISNULL(h.from_doc_ref,''))=UPPER(@docRef);",
                    cnDoc, tx)
                    cmdLines.Parameters.AddWithValue("@docRef", docRef)
                    cmdLines.ExecuteNonQuery()
                End Using

                Using cmdHead As New SqlCommand(
                    "DELETE FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='YE_CLOSE' AND UPPER(ISNULL(from_doc_ref,''))=UPPER(@docRef);",
                    cnDoc, tx)
                    cmdHead.Parameters.AddWithValue("@docRef", docRef)
                    cmdHead.ExecuteNonQuery()
                End Using

                ' Marks every SUCCESS YEAR_END run for the period as REVERSED, which is what lets
                ' HasSuccessfulRun and the YEAR_END guard pass again. The reason (empty when null)
                ' is appended, and notes are cut to 1000 characters.
                Using cmdRun As New SqlCommand(
                    "UPDATE acc_period_close_run SET run_status='REVERSED', notes=LEFT(ISNULL(notes,'') + ' | Reopened: ' + @reason, 1000) WHERE fiscal_period_id=@pid AND close_type='YEAR_END' AND run_status='SUCCESS';",
                    cnDoc, tx)
                    cmdRun.Parameters.AddWithValue("@pid", periodId)
                    cmdRun.Parameters.AddWithValue("@reason", If(reason, ""))
                    cmdRun.ExecuteNonQuery()
                End Using

                tx.Commit()
                Return True
            Catch
                Try
                    tx.Rollback()
                Catch
                End Try
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Counts SUCCESS YEAR_END runs for the period. No connection is treated as none found.
    ''' </summary>
    Private Function HasSuccessfulRun(periodId As Integer) As Boolean
        Using cnDoc As SqlConnection = Code.GetConnection(60)
            If cnDoc Is Nothing Then
                Return False
            End If

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_period_close_run WHERE fiscal_period_id=@pid AND close_type='YEAR_END' AND run_status='SUCCESS';", cnDoc)
                cmd.Parameters.AddWithValue("@pid", periodId)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0)) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same best-effort report as in PeriodCloseService. Any exception becomes an empty path, and
    ''' it is called only after the run row is written.
    ''' </summary>
    Private Function SafeAutoReport(periodId As Integer, closeType As String) As String
        Try
            Return New FinancialCloseReportService().AutoSaveCloseReportArtifacts(periodId, closeType)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sets only Success, StatusCode and the two messages. Tran ref, run id and report path are
    ''' left unset.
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
