' Moves fiscal periods between OPEN, SOFT_CLOSED and HARD_CLOSED, either one period at a time or
' as a batch up to a target period number. Soft and hard close follow the same steps: the
' EnsureCloseAllowed guard, blocking validation, a status write through the repository, a
' close-run row, and then a best-effort report. Batch close first builds a dry-run plan and
' refuses the whole batch if any planned period is blocked. It then reloads and rechecks each
' period before changing it. Outcomes are returned as FinancialCloseResult values built by Ok and
' Fail.
Option Strict On
Option Explicit On

Imports System.Text

Public Class PeriodCloseService
    ''' <summary>
    ''' Each service instance creates its own repository and validation service. Every period load,
    ''' status write and close-run row in this class goes through this repository.
    ''' </summary>
    Private ReadOnly _repository As New FinancialCloseRepository()
    Private ReadOnly _validation As New FinancialCloseValidationService()

    ''' <summary>
    ''' The steps run in a fixed order: guard, blocking validation, status write, run row, report. A
    ''' failure at any step returns before the later ones, so a failed status write leaves no
    ''' SUCCESS run row. The guard refuses SOFT_CLOSED and HARD_CLOSED periods, so only other
    ''' statuses, such as OPEN, reach validation.
    ''' </summary>
    Public Function SoftClose(request As FinancialCloseRequest) As FinancialCloseResult
        Dim guardResult As FinancialCloseResult = EnsureCloseAllowed(request.FiscalPeriodId, "SOFT")
        If Not guardResult.Success Then
            Return guardResult
        End If

        Dim issues = _validation.ValidatePeriod(request.FiscalPeriodId)
        If FinancialCloseValidationService.HasBlocking(issues) Then
            Return Fail("BLOCKING", "Blocking validation issues exist. Resolve them before execution.", "توجد مشاكل مانعة. يجب حلها قبل التنفيذ.")
        End If

        If Not _repository.UpdatePeriodStatus(request.FiscalPeriodId, "SOFT_CLOSED", "") Then
            Return Fail("UPDATE_FAILED", "Could not update the selected period to SOFT_CLOSED.", "تعذر تحديث الفترة المحددة إلى إقفال مبدئي.")
        End If

        ' The trailing 0 is the slot where year-end close passes its posted tran_ref. A plain
        ' close posts no journal, so the result also carries GeneratedTranRef 0.
        Dim runId As Integer = _repository.InsertCloseRun(request.FiscalPeriodId, "SOFT", "SUCCESS", "", 0)
        ' The report runs only after the run row is written. A report failure gives an empty
        ' ReportPath and does not undo the close.
        Dim reportPath As String = SafeAutoReport(request.FiscalPeriodId, "SOFT")

        Return Ok("SOFT_CLOSED", "Soft close completed successfully.", "تم الإقفال المبدئي بنجاح.", runId, 0, reportPath)
    End Function

    ''' <summary>
    ''' The HARD guard lets a SOFT_CLOSED period through, and it also lets an OPEN period go
    ''' straight to HARD_CLOSED with no soft run recorded. The store checklist is checked before
    ''' validation, so STORE_PENDING is reported even when validation would also block.
    ''' </summary>
    Public Function HardClose(request As FinancialCloseRequest, storeItems As List(Of StoreChecklistItem)) As FinancialCloseResult
        Dim guardResult As FinancialCloseResult = EnsureCloseAllowed(request.FiscalPeriodId, "HARD")
        If Not guardResult.Success Then
            Return guardResult
        End If

        If Not IsStoreChecklistCompleted(storeItems) Then
            Return Fail("STORE_PENDING", "Store checklist must be completed before hard close.", "يجب إكمال قائمة المخزون قبل الإقفال النهائي.")
        End If

        Dim issues = _validation.ValidatePeriod(request.FiscalPeriodId)
        If FinancialCloseValidationService.HasBlocking(issues) Then
            Return Fail("BLOCKING", "Blocking validation issues exist. Resolve them before execution.", "توجد مشاكل مانعة. يجب حلها قبل التنفيذ.")
        End If

        If Not _repository.UpdatePeriodStatus(request.FiscalPeriodId, "HARD_CLOSED", "") Then
            Return Fail("UPDATE_FAILED", "Could not update the selected period to HARD_CLOSED.", "تعذر تحديث الفترة المحددة إلى إقفال نهائي.")
        End If

        Dim runId As Integer = _repository.InsertCloseRun(request.FiscalPeriodId, "HARD", "SUCCESS", "", 0)
        Dim reportPath As String = SafeAutoReport(request.FiscalPeriodId, "HARD")

        Return Ok("HARD_CLOSED", "Hard close completed successfully.", "تم الإقفال النهائي بنجاح.", runId, 0, reportPath)
    End Function

    ''' <summary>
    ''' Skips EnsureCloseAllowed. Any status other than OPEN (compared case-insensitively) can be
    ''' reopened, as long as both a reason and an approver are non-blank. For example, approver X
    ''' and reason Y give the run note 'Reopened by X. Reason: Y'. No journal is removed here, so a
    ''' period with a year-end entry still fails the YEAR_END guard until RemoveYearEndEntry clears
    ''' it.
    ''' </summary>
    Public Function ReopenPeriod(request As FinancialCloseRequest) As FinancialCloseResult
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(request.FiscalPeriodId)
        If period Is Nothing Then
            Return Fail("PERIOD_NOT_FOUND", "Selected fiscal period was not found.", "لم يتم العثور على الفترة المالية المحددة.")
        End If

        If String.Equals(period.StatusCode, "OPEN", StringComparison.OrdinalIgnoreCase) Then
            Return Fail("ALREADY_OPEN", "Selected period is already open.", "الفترة المحددة مفتوحة بالفعل.")
        End If

        If String.IsNullOrWhiteSpace(request.ReasonText) OrElse String.IsNullOrWhiteSpace(request.ApprovedBy) Then
            Return Fail("APPROVAL_REQUIRED", "Reason and approval are required before reopening.", "يجب إدخال السبب والاعتماد قبل إعادة الفتح.")
        End If

        If Not _repository.UpdatePeriodStatus(request.FiscalPeriodId, "OPEN", request.ReasonText) Then
            Return Fail("UPDATE_FAILED", "Could not reopen the selected period.", "تعذر إعادة فتح الفترة المحددة.")
        End If

        Dim runId As Integer = _repository.InsertCloseRun(request.FiscalPeriodId, "REOPEN", "SUCCESS", "Reopened by " & request.ApprovedBy & ". Reason: " & request.ReasonText, 0)
        Return Ok("OPEN", "Period reopened successfully.", "تمت إعادة فتح الفترة بنجاح.", runId, 0, "")
    End Function

    ''' <summary>
    ''' Builds a read-only plan that validates each period of the year with PeriodNo at most
    ''' targetPeriodNo and writes nothing. With target 3 and periods 1 to 12, rows come back only
    ''' for periods 1, 2 and 3, in the order LoadPeriods yields them.
    ''' </summary>
    Public Function BuildBatchDryRun(fiscalYearId As Integer, targetPeriodNo As Integer) As List(Of BatchClosePlanRow)
        Dim result As New List(Of BatchClosePlanRow)

        For Each period In _repository.LoadPeriods(fiscalYearId)
            If period.PeriodNo > targetPeriodNo Then
                Continue For
            End If

            Dim issues = _validation.ValidatePeriod(period.FiscalPeriodId)
            Dim blockingCount As Integer = FinancialCloseValidationService.CountSeverity(issues, "BLOCKING")
            Dim warningCount As Integer = FinancialCloseValidationService.CountSeverity(issues, "WARNING")

            Dim plannedAction As String
            Dim messageText As String

            ' Blocking issues take precedence over status, so a HARD_CLOSED period with blocking
            ' issues is planned as Stop, not Skip. Any status other than HARD_CLOSED or
            ' SOFT_CLOSED, including an unknown one, falls into the soft-plus-hard branch.
            If blockingCount > 0 Then
                plannedAction = FinancialCloseText.T("Stop", "إيقاف")
                messageText = FinancialCloseText.T("Blocking validation issues must be resolved first.", "يجب حل المشاكل المانعة أولاً.")
            ElseIf String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                plannedAction = FinancialCloseText.T("Skip", "تخطي")
                messageText = FinancialCloseText.T("Period is already hard-closed.", "الفترة مقفلة نهائيًا بالفعل.")
            ElseIf String.Equals(period.StatusCode, "SOFT_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                plannedAction = FinancialCloseText.T("Hard close", "إقفال نهائي")
                messageText = FinancialCloseText.T("Ready for hard close.", "جاهزة للإقفال النهائي.")
            Else
                plannedAction = FinancialCloseText.T("Soft + hard close", "إقفال مبدئي ثم نهائي")
                messageText = FinancialCloseText.T("Ready for batch close.", "جاهزة للإقفال الجماعي.")
            End If

            ' ValidationStatus uses the same precedence: any blocking issue gives BLOCKING,
            ' otherwise any warning gives WARNING, otherwise READY. Warnings alone never stop a
            ' period.
            result.Add(New BatchClosePlanRow With {
                .FiscalPeriodId = period.FiscalPeriodId,
                .PeriodNo = period.PeriodNo,
                .PeriodCode = period.PeriodCode,
                .CurrentStatus = period.StatusCode,
                .ValidationStatus = If(blockingCount > 0, "BLOCKING", If(warningCount > 0, "WARNING", "READY")),
                .PlannedAction = plannedAction,
                .BlockingCount = blockingCount,
                .WarningCount = warningCount,
                .MessageText = messageText
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' The checklist is checked first. The dry run then acts as an all-or-nothing gate: one
    ''' blocking row anywhere in range aborts the batch before any period is touched.
    ''' </summary>
    Public Function ExecuteBatchClose(fiscalYearId As Integer, targetPeriodNo As Integer, storeItems As List(Of StoreChecklistItem)) As FinancialCloseResult
        If Not IsStoreChecklistCompleted(storeItems) Then
            Return Fail("STORE_PENDING", "Store checklist must be completed before hard close.", "يجب إكمال قائمة المخزون قبل الإقفال النهائي.")
        End If

        Dim dryRun As List(Of BatchClosePlanRow) = BuildBatchDryRun(fiscalYearId, targetPeriodNo)
        For Each row As BatchClosePlanRow In dryRun
            If row.BlockingCount > 0 Then
                Return Fail("BLOCKING", "Batch close stopped because period " & row.PeriodCode & " has blocking validation issues.", "توقف الإقفال الجماعي لأن الفترة " & row.PeriodCode & " تحتوي على مشاكل مانعة.")
            End If
        Next

        Dim details As New StringBuilder()
        Dim closedCount As Integer = 0

        ' This second pass works on live data. Each period is reloaded and revalidated because its
        ' status or issues may have changed since the plan was built. Exit For stops at the first
        ' period that is missing, newly blocked, or fails a status write, leaving earlier periods
        ' closed and later ones untouched.
        For Each row As BatchClosePlanRow In dryRun
            Dim period As FiscalPeriodInfo = _repository.LoadPeriod(row.FiscalPeriodId)
            If period Is Nothing Then
                details.AppendLine(row.PeriodCode & ": " & FinancialCloseText.T("not found.", "غير موجودة."))
                Exit For
            End If

            If String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("already hard-closed; skipped.", "مقفلة نهائيًا بالفعل؛ تم التخطي."))
                Continue For
            End If

            Dim issues = _validation.ValidatePeriod(period.FiscalPeriodId)
            If FinancialCloseValidationService.HasBlocking(issues) Then
                details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("stopped on blocking validation issues.", "توقف بسبب مشاكل مانعة."))
                Exit For
            End If

            ' Only OPEN periods get an explicit soft step with its own run row before the hard
            ' step. SOFT_CLOSED periods and any other statuses go straight to the hard step.
            If String.Equals(period.StatusCode, "OPEN", StringComparison.OrdinalIgnoreCase) Then
                If Not _repository.UpdatePeriodStatus(period.FiscalPeriodId, "SOFT_CLOSED", "") Then
                    details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("could not set SOFT_CLOSED.", "تعذر تعيين الإقفال المبدئي."))
                    Exit For
                End If
                _repository.InsertCloseRun(period.FiscalPeriodId, "SOFT", "SUCCESS", "Batch close soft step.", 0)
            End If

            If Not _repository.UpdatePeriodStatus(period.FiscalPeriodId, "HARD_CLOSED", "") Then
                details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("could not set HARD_CLOSED.", "تعذر تعيين الإقفال النهائي."))
                Exit For
            End If

            _repository.InsertCloseRun(period.FiscalPeriodId, "HARD", "SUCCESS", "Batch close hard step.", 0)
            closedCount += 1
            details.AppendLine(period.PeriodCode & ": HARD_CLOSED")
        Next

        Dim reportPath As String = ""
        ' The batch report is tied to the target period, found by number in a fresh load. If no
        ' period has that number, ReportPath stays empty.
        Dim targetPeriod As FiscalPeriodInfo = _repository.LoadPeriods(fiscalYearId).FirstOrDefault(Function(p) p.PeriodNo = targetPeriodNo)
        If targetPeriod IsNot Nothing Then
            reportPath = SafeAutoReport(targetPeriod.FiscalPeriodId, "BATCH")
        End If

        ' Success is True whenever the loop was reached, even if it stopped early; closedCount and
        ' Details carry what actually happened. For example, with periods 1 to 3 where period 2
        ' fails its hard write, the count is 1 and Details holds a failure line for period 2.
        Return New FinancialCloseResult With {
            .Success = True,
            .StatusCode = "BATCH_DONE",
            .MessageEn = "Batch close finished. Closed periods: " & closedCount.ToString(),
            .MessageAr = "انتهى الإقفال الجماعي. عدد الفترات المقفلة: " & closedCount.ToString(),
            .Details = details.ToString(),
            .ReportPath = reportPath
        }
    End Function

    ''' <summary>
    ''' A null or empty list counts as complete. Otherwise every item must read COMPLETED or DONE
    ''' after trimming and upper-casing. For example, ' done ' passes, while 'Pending' or a null
    ''' status fails the whole list.
    ''' </summary>
    Public Function IsStoreChecklistCompleted(storeItems As List(Of StoreChecklistItem)) As Boolean
        If storeItems Is Nothing OrElse storeItems.Count = 0 Then
            Return True
        End If

        For Each item In storeItems
            Dim statusText As String = If(item.StatusText, "").Trim().ToUpperInvariant()
            If statusText <> "COMPLETED" AndAlso statusText <> "DONE" Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Status and action are both null-safe, trimmed and upper-cased before comparison. The guard
    ''' refuses SOFT on SOFT_CLOSED, and SOFT, HARD or YEAR_END on HARD_CLOSED. YEAR_END also fails
    ''' when a year-end journal or a SUCCESS year-end run exists. Every other combination, including
    ''' unrecognised action codes, returns ALLOWED.
    ''' </summary>
    Public Function EnsureCloseAllowed(periodId As Integer, actionCode As String) As FinancialCloseResult
        Dim period As FiscalPeriodInfo = _repository.LoadPeriod(periodId)
        If period Is Nothing Then
            Return Fail("PERIOD_NOT_FOUND", "Selected fiscal period was not found.", "لم يتم العثور على الفترة المالية المحددة.")
        End If

        Dim statusCode As String = If(period.StatusCode, "").Trim().ToUpperInvariant()
        Dim action As String = If(actionCode, "").Trim().ToUpperInvariant()

        If action = "SOFT" AndAlso statusCode = "SOFT_CLOSED" Then
            Return Fail("ALREADY_SOFT", "Selected period is already soft-closed.", "الفترة المحددة مقفلة مبدئيًا بالفعل.")
        End If

        If (action = "SOFT" OrElse action = "HARD" OrElse action = "YEAR_END") AndAlso statusCode = "HARD_CLOSED" Then
            Return Fail("ALREADY_HARD", "Selected period is already hard-closed. Use Reopen Period first, then close again.", "الفترة المحددة مقفلة نهائيًا. استخدم إعادة فتح الفترة أولاً ثم أعد الإقفال.")
        End If

        If action = "YEAR_END" Then
            ' A fresh YearEndCloseService is built on each call, along with its own repository and
            ' validation instances.
            Dim yearEndService As New YearEndCloseService()
            If yearEndService.HasYearEndEntry(periodId) Then
                Return Fail("YE_EXISTS", "Year-end close already exists for this period. Reopen period and remove prior YE entry before re-running.", "يوجد إقفال نهاية سنة لهذه الفترة. أعد فتح الفترة وأزل القيد السابق قبل إعادة التنفيذ.")
            End If
        End If

        Return Ok("ALLOWED", "Close action is allowed.", "الإجراء مسموح.", 0, 0, "")
    End Function

    ''' <summary>
    ''' Any exception from report generation becomes an empty path, so a report problem never turns
    ''' an already-written close into a failure.
    ''' </summary>
    Private Function SafeAutoReport(periodId As Integer, closeType As String) As String
        Try
            Return New FinancialCloseReportService().AutoSaveCloseReportArtifacts(periodId, closeType)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Callers check only Success on the guard result, so the ALLOWED result built here lets a
    ''' close continue, with zero ids and an empty path.
    ''' </summary>
    Private Shared Function Ok(status As String, messageEn As String, messageAr As String, closeRunId As Integer, generatedTranRef As Integer, reportPath As String) As FinancialCloseResult
        Return New FinancialCloseResult With {
            .Success = True,
            .StatusCode = status,
            .MessageEn = messageEn,
            .MessageAr = messageAr,
            .CloseRunId = closeRunId,
            .GeneratedTranRef = generatedTranRef,
            .ReportPath = reportPath
        }
    End Function

    ''' <summary>
    ''' Sets only Success, StatusCode and the two messages. Run id, tran ref and report path are
    ''' left unset.
    ''' </summary>
    Private Shared Function Fail(status As String, messageEn As String, messageAr As String) As FinancialCloseResult
        Return New FinancialCloseResult With {
            .Success = False,
            .StatusCode = status,
            .MessageEn = messageEn,
            .MessageAr = messageAr
        }
    End Function
End Class
