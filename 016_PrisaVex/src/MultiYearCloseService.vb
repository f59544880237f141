' Plans and runs a catch-up close of every earlier fiscal year that is still unfinished, up to a
' chosen target year. BuildCatchUpDryRun and ExecuteCatchUpClose both get their list of years from
' GetSourceYears, so the preview and the real run cover the same years. The dry run only reads and
' validates; it builds one row per period, then a year-end row and an OPEN row for each year. The
' execution handles each year in order: it hard-closes the normal periods, then closes the
' year-end period, then generates the next year's OPEN entry. It stops at the first failure and
' returns the details log gathered so far.
Imports System.Text

Public Class MultiYearCloseService

    ''' <summary>
    ''' Balance differences up to half a cent count as balanced. For example, a difference of 0.004
    ''' is accepted, while 0.006 needs an approved adjustment.
    ''' </summary>
    Private Const BalanceTolerance As Decimal = 0.005D

    Private ReadOnly _repository As New FinancialCloseRepository()
    Private ReadOnly _validation As New FinancialCloseValidationService()
    Private ReadOnly _periodClose As New PeriodCloseService()
    Private ReadOnly _yearEnd As New YearEndCloseService()
    Private ReadOnly _opening As New OpeningBalanceService()
    Private ReadOnly _repair As New BalanceSheetRepairService()

    ''' <summary>
    ''' Returns an empty list when the target year is missing or no earlier year needs closing. The
    ''' dry run uses the same status and rule-code checks as the execution, but never calls the
    ''' status-update, repair or posting methods.
    ''' </summary>
    Public Function BuildCatchUpDryRun(targetFiscalYearId As Integer) As List(Of CatchUpClosePlanRow)
        Dim result As New List(Of CatchUpClosePlanRow)()
        Dim sourceYears = GetSourceYears(targetFiscalYearId)
        If sourceYears.Count = 0 Then Return result

        For Each yearInfo In sourceYears
            Dim yearEndPeriod = _repository.GetYearEndPeriod(yearInfo.FiscalYearId)
            For Each period In _repository.LoadPeriods(yearInfo.FiscalYearId)
                ' Hard-closed periods are not validated again. They get an empty issue list, so
                ' their ValidationStatus is READY and their action is Skip.
                Dim issues = If(String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase),
                                New List(Of ValidationIssue)(),
                                _validation.ValidatePeriod(period.FiscalPeriodId))
                Dim blocking = FinancialCloseValidationService.CountSeverity(issues, "BLOCKING")
                Dim warning = FinancialCloseValidationService.CountSeverity(issues, "WARNING")
                ' Blocking issues with rule AMT_SYNC count as repairable. For example, 3 blocking
                ' issues, 2 of them AMT_SYNC, leave 1 unresolved, which gives Stop and BLOCKING.
                ' If both blocking issues are AMT_SYNC, the result is REPAIRABLE.
                Dim repairable = issues.Where(Function(i) String.Equals(i.Severity, "BLOCKING", StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(i.RuleCode, "AMT_SYNC", StringComparison.OrdinalIgnoreCase)).Count()
                Dim unresolvedBlocking = blocking - repairable
                Dim action = FinancialCloseText.T("Skip", "تخطي")
                Dim message = FinancialCloseText.T("Period is already hard-closed.", "الفترة مقفلة نهائيًا بالفعل.")
                ' The checks run in priority order: unresolved blockers, then repairable amounts,
                ' then the year-end period, then SOFT_CLOSED, and finally any other status such as
                ' OPEN.
                If Not String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                    If unresolvedBlocking > 0 Then
                        action = FinancialCloseText.T("Stop", "إيقاف")
                        message = FinancialCloseText.T("Blocking validation issues must be resolved first.", "يجب حل المشاكل المانعة أولاً.")
                    ElseIf repairable > 0 Then
                        action = FinancialCloseText.T("Repair amounts then close", "إصلاح القيم ثم الإقفال")
                        message = FinancialCloseText.T("Only derived amount mismatches are blocking; approved repair can continue.", "المشاكل المانعة هي قيم مشتقة فقط؛ يمكن المتابعة بعد اعتماد الإصلاح.")
                    ElseIf yearEndPeriod IsNot Nothing AndAlso period.FiscalPeriodId = yearEndPeriod.FiscalPeriodId Then
                        action = FinancialCloseText.T("Year-end close", "إقفال نهاية السنة")
                        message = FinancialCloseText.T("Ready for YE_CLOSE posting and hard close.", "جاهزة لترحيل قيد نهاية السنة والإقفال النهائي.")
                    ElseIf String.Equals(period.StatusCode, "SOFT_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                        action = FinancialCloseText.T("Hard close", "إقفال نهائي")
                        message = FinancialCloseText.T("Ready for hard close.", "جاهزة للإقفال النهائي.")
                    Else
                        action = FinancialCloseText.T("Soft + hard close", "إقفال مبدئي ثم نهائي")
                        message = FinancialCloseText.T("Ready for catch-up close.", "جاهزة لإقفال السنوات السابقة.")
                    End If
                End If

                ' The year-end period also gets a row in this loop. AddYearEndPlanRow then adds a
                ' separate YE_CLOSE row for it.
                result.Add(New CatchUpClosePlanRow With {
                    .FiscalYearId = yearInfo.FiscalYearId,
                    .YearCode = yearInfo.YearCode,
                    .FiscalPeriodId = period.FiscalPeriodId,
                    .PeriodNo = period.PeriodNo,
                    .PeriodCode = period.PeriodCode,
                    .CurrentStatus = period.StatusCode,
                    .ValidationStatus = If(blocking > 0, If(unresolvedBlocking > 0, "BLOCKING", "REPAIRABLE"), If(warning > 0, "WARNING", "READY")),
                    .PlannedAction = action,
                    .BlockingCount = blocking,
                    .WarningCount = warning,
                    .RepairableAmountCount = repairable,
                    .MessageText = message
                })
            Next

            ' The year-end row and the OPEN row are added after the year's period rows, so each
            ' year's rows stay grouped in the same order the execution follows.
            AddYearEndPlanRow(result, yearInfo, yearEndPeriod)
            AddOpenPlanRow(result, yearInfo)
        Next

        Return result
    End Function

    ''' <summary>
    ''' The guards run in this order: request present, store checklist complete, target year found,
    ''' reason and approver given, and confirmation code matching the target year code. Nothing is
    ''' changed until all of them pass.
    ''' </summary>
    Public Function ExecuteCatchUpClose(request As CatchUpCloseRequest, storeItems As List(Of StoreChecklistItem)) As FinancialCloseResult
        If request Is Nothing Then Return Fail("REQUEST_REQUIRED", "Catch-up close request is required.", "طلب إقفال السنوات السابقة مطلوب.")
        If Not _periodClose.IsStoreChecklistCompleted(storeItems) Then
            Return Fail("STORE_PENDING", "Store checklist must be completed before hard close.", "يجب إكمال قائمة المخزون قبل الإقفال النهائي.")
        End If

        Dim targetYear = _repository.LoadFiscalYear(request.TargetFiscalYearId)
        If targetYear Is Nothing Then Return Fail("YEAR_NOT_FOUND", "Selected fiscal year was not found.", "لم يتم العثور على السنة المالية المحددة.")
        If String.IsNullOrWhiteSpace(request.ReasonText) OrElse String.IsNullOrWhiteSpace(request.ApprovedBy) Then
            Return Fail("APPROVAL_REQUIRED", "Reason and approval are required before catch-up close.", "يجب إدخال السبب والاعتماد قبل إقفال السنوات السابقة.")
        End If
        ' A missing confirmation code is treated as empty. Surrounding spaces are trimmed and
        ' letter case is ignored, so " fy2024 " matches a target year code of FY2024.
        If Not String.Equals(If(request.ConfirmationCode, "").Trim(), targetYear.YearCode, StringComparison.OrdinalIgnoreCase) Then
            Return Fail("CONFIRMATION", "Confirmation code does not match the selected target fiscal year.", "رمز التأكيد لا يطابق السنة المالية المستهدفة.")
        End If

        Dim sourceYears = GetSourceYears(request.TargetFiscalYearId)
        If sourceYears.Count = 0 Then Return Fail("NO_SOURCE_YEARS", "No prior unclosed fiscal years were found for catch-up close.", "لم يتم العثور على سنوات مالية سابقة غير مقفلة للإقفال.")

        Dim details As New StringBuilder()
        Dim lastRunId As Integer = 0
        Dim lastTranRef As Integer = 0

        ' Years are processed one at a time and each is finished before the next starts. A failure
        ' returns at once; periods and years already closed in this call stay closed, because
        ' nothing here undoes them.
        For Each yearInfo In sourceYears
            details.AppendLine("[" & yearInfo.YearCode & "]")
            Dim yearEndPeriod = _repository.GetYearEndPeriod(yearInfo.FiscalYearId)
            If yearEndPeriod Is Nothing Then Return FailWithDetails("NO_YEAR_END_PERIOD", "Catch-up close stopped because a year-end period was not found.", "توقف إقفال السنوات السابقة لعدم العثور على فترة نهاية السنة.", details.ToString())
            ' More than one YE_CLOSE entry stops the run before any period of this year is
            ' touched.
            If _repository.CountYearEndEntries(yearEndPeriod.FiscalPeriodId) > 1 Then
                Return FailWithDetails("DUP_YE", "Catch-up close stopped because duplicate YE_CLOSE entries exist.", "توقف إقفال السنوات السابقة بسبب وجود قيود نهاية سنة مكررة.", details.ToString())
            End If

            ' The year-end period is skipped here because CloseYearEndPeriod handles it after all
            ' normal periods are hard-closed.
            For Each period In _repository.LoadPeriods(yearInfo.FiscalYearId)
                If period.FiscalPeriodId = yearEndPeriod.FiscalPeriodId Then Continue For
                Dim closeResult = CloseNormalPeriod(period, request.ApplyDerivedAmountRepair, storeItems, details)
                ' A Nothing result means the period was already hard-closed and skipped, so it
                ' leaves lastRunId unchanged.
                If closeResult IsNot Nothing AndAlso Not closeResult.Success Then Return closeResult
                If closeResult IsNot Nothing Then lastRunId = closeResult.CloseRunId
            Next

            Dim yearEndResult = CloseYearEndPeriod(yearInfo, yearEndPeriod, request.ApplyDerivedAmountRepair, details)
            If yearEndResult IsNot Nothing AndAlso Not yearEndResult.Success Then Return yearEndResult
            If yearEndResult IsNot Nothing Then
                lastRunId = yearEndResult.CloseRunId
                lastTranRef = yearEndResult.GeneratedTranRef
            End If

            ' The next year is found by start year plus one. A year that starts in year Y looks
            ' for fiscal year number Y + 1. If no such year exists, only a note is logged and the
            ' run goes on.
            Dim nextYear = _repository.LoadFiscalYearByYearNumber(yearInfo.StartDate.Year + 1)
            If nextYear Is Nothing Then
                details.AppendLine(FinancialCloseText.T("Next fiscal year not found; OPEN was not generated.", "لم يتم العثور على السنة المالية التالية؛ لم يتم توليد قيد الافتتاح."))
            Else
                ' Exactly one existing OPEN entry is allowed to continue, and two or more stop the
                ' run. This matches the dry run, where a count of 1 is planned as an update.
                If _repository.CountOpenEntriesForYear(nextYear.FiscalYearId) > 1 Then
                    Return FailWithDetails("DUP_OPEN", "Catch-up close stopped because duplicate OPEN entries exist.", "توقف إقفال السنوات السابقة بسبب وجود قيود افتتاح مكررة.", details.ToString())
                End If
                Dim openResult = GenerateNextOpen(nextYear, request, details)
                If openResult IsNot Nothing AndAlso Not openResult.Success Then Return openResult
                If openResult IsNot Nothing Then
                    lastRunId = openResult.CloseRunId
                    lastTranRef = openResult.GeneratedTranRef
                End If
            End If
            details.AppendLine()
        Next

        ' CloseRunId and GeneratedTranRef hold the values from the last step that returned a
        ' result, usually the final year's OPEN or YE_CLOSE step.
        Return New FinancialCloseResult With {
            .Success = True,
            .StatusCode = "CATCH_UP_DONE",
            .MessageEn = "Catch-up close completed successfully.",
            .MessageAr = "تم إقفال السنوات السابقة بنجاح.",
            .CloseRunId = lastRunId,
            .GeneratedTranRef = lastTranRef,
            .Details = details.ToString()
        }
    End Function

    ''' <summary>
    ''' The row passes only when there is at most one YE_CLOSE entry and no untracked year-end run.
    ''' A tracked reference shows as EXISTS, and the step is then skipped.
    ''' </summary>
    Private Sub AddYearEndPlanRow(result As List(Of CatchUpClosePlanRow), yearInfo As FiscalYearInfo, yearEndPeriod As FiscalPeriodInfo)
        ' Without a year-end period the row has no period id and counts one blocker.
        ' ExecuteCatchUpClose fails with NO_YEAR_END_PERIOD in the same case.
        If yearEndPeriod Is Nothing Then
            result.Add(New CatchUpClosePlanRow With {.FiscalYearId = yearInfo.FiscalYearId, .YearCode = yearInfo.YearCode, .PeriodCode = "YE_CLOSE", .ValidationStatus = "BLOCKING", .PlannedAction = FinancialCloseText.T("Stop", "إيقاف"), .BlockingCount = 1, .MessageText = FinancialCloseText.T("Year-end period was not found.", "لم يتم العثور على فترة نهاية السنة.")})
            Return
        End If
        Dim yeCount = _repository.CountYearEndEntries(yearEndPeriod.FiscalPeriodId)
        Dim existingReference = _yearEnd.GetExistingYearEndTranRef(yearEndPeriod.FiscalPeriodId)
        ' An untracked year-end means HasYearEndEntry reports an entry but no journal reference
        ' can be found. CloseYearEndPeriod rejects this same case with YE_CONFLICT.
        Dim hasUntrackedYearEnd = _yearEnd.HasYearEndEntry(yearEndPeriod.FiscalPeriodId) AndAlso existingReference = 0
        result.Add(New CatchUpClosePlanRow With {
            .FiscalYearId = yearInfo.FiscalYearId,
            .YearCode = yearInfo.YearCode,
            .FiscalPeriodId = yearEndPeriod.FiscalPeriodId,
            .PeriodNo = yearEndPeriod.PeriodNo,
            .PeriodCode = "YE_CLOSE " & yearEndPeriod.PeriodCode,
            .CurrentStatus = yearEndPeriod.StatusCode,
            .ValidationStatus = If(yeCount <= 1 AndAlso Not hasUntrackedYearEnd, If(existingReference > 0, "EXISTS", "READY"), "BLOCKING"),
            .PlannedAction = If(yeCount <= 1 AndAlso Not hasUntrackedYearEnd, If(existingReference > 0, FinancialCloseText.T("Skip existing", "تخطي الموجود"), FinancialCloseText.T("Post YE_CLOSE", "ترحيل قيد نهاية السنة")), FinancialCloseText.T("Stop", "إيقاف")),
            .BlockingCount = If(yeCount <= 1 AndAlso Not hasUntrackedYearEnd, 0, 1),
            .ExistingYearEndTranRef = existingReference,
            .MessageText = If(hasUntrackedYearEnd, FinancialCloseText.T("A successful YEAR_END run exists without a detectable YE_CLOSE journal. Review history before catch-up close.", "توجد عملية إقفال نهاية سنة ناجحة دون قيد YE_CLOSE واضح. راجع السجل قبل الإقفال."), If(yeCount > 1, FinancialCloseText.T("Duplicate YE_CLOSE entries must be reviewed first.", "يجب مراجعة قيود نهاية السنة المكررة أولاً."), FinancialCloseText.T("Year-end close check completed.", "تم فحص إقفال نهاية السنة.")))
        })
    End Sub

    ''' <summary>
    ''' The row is attributed to the next fiscal year, because that is the year that receives the
    ''' OPEN entry.
    ''' </summary>
    Private Sub AddOpenPlanRow(result As List(Of CatchUpClosePlanRow), yearInfo As FiscalYearInfo)
        Dim nextYear = _repository.LoadFiscalYearByYearNumber(yearInfo.StartDate.Year + 1)
        If nextYear Is Nothing Then
            result.Add(New CatchUpClosePlanRow With {.FiscalYearId = yearInfo.FiscalYearId, .YearCode = yearInfo.YearCode, .PeriodCode = "OPEN " & (yearInfo.StartDate.Year + 1).ToString(), .ValidationStatus = "WARNING", .PlannedAction = FinancialCloseText.T("Skip", "تخطي"), .MessageText = FinancialCloseText.T("Next fiscal year was not found.", "لم يتم العثور على السنة المالية التالية.")})
            Return
        End If
        Dim sheet = _opening.GetBalanceSheetSummaryForOpen(nextYear.FiscalYearId)
        Dim openCount = _repository.CountOpenEntriesForYear(nextYear.FiscalYearId)
        ' When no balance summary is returned, the difference is treated as zero. The preview can
        ' then show READY or EXISTS, while the execution would fail with NO_SOURCE.
        Dim difference = If(sheet Is Nothing, 0D, sheet.Difference)
        ' The status checks run in priority order: duplicates block, then a difference above
        ' tolerance needs ADJUSTMENT, then one existing entry shows EXISTS. For example, a
        ' difference of -0.01 has absolute value 0.01, which is above 0.005, so the status is
        ' ADJUSTMENT. PlannedAction ignores the difference.
        result.Add(New CatchUpClosePlanRow With {
            .FiscalYearId = nextYear.FiscalYearId,
            .YearCode = nextYear.YearCode,
            .PeriodCode = "OPEN " & nextYear.YearCode,
            .ValidationStatus = If(openCount > 1, "BLOCKING", If(Math.Abs(difference) > BalanceTolerance, "ADJUSTMENT", If(openCount = 1, "EXISTS", "READY"))),
            .PlannedAction = If(openCount > 1, FinancialCloseText.T("Stop", "إيقاف"), If(openCount = 1, FinancialCloseText.T("Update existing OPEN", "تحديث قيد الافتتاح الموجود"), FinancialCloseText.T("Generate OPEN", "توليد قيد الافتتاح"))),
            .BlockingCount = If(openCount > 1, 1, 0),
            .BalanceDifference = difference,
            .ExistingOpenTranRef = _repository.GetExistingOpenTranRef(nextYear.FiscalYearId),
            .MessageText = If(Math.Abs(difference) > BalanceTolerance, FinancialCloseText.T("Approved balance adjustment is required.", "يلزم اعتماد تسوية فرق الميزانية."), FinancialCloseText.T("OPEN check completed.", "تم فحص قيد الافتتاح."))
        })
    End Sub

    ''' <summary>
    ''' Returns Nothing for an already hard-closed period, a failure result on blockers or failed
    ''' status updates, and otherwise success with the HARD run id.
    ''' </summary>
    Private Function CloseNormalPeriod(period As FiscalPeriodInfo, applyRepair As Boolean, storeItems As List(Of StoreChecklistItem), details As StringBuilder) As FinancialCloseResult
        If String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
            details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("already hard-closed; skipped.", "مقفلة نهائيًا بالفعل؛ تم التخطي."))
            Return Nothing
        End If
        ' The repair runs before validation, using the period end date, so the validation sees the
        ' repaired amounts. Without the repair, AMT_SYNC blockers would still stop the close.
        If applyRepair Then _repository.RepairDerivedAmountMismatches(period.EndDate)
        Dim issues = _validation.ValidatePeriod(period.FiscalPeriodId)
        If FinancialCloseValidationService.HasBlocking(issues) Then
            Return FailWithDetails("BLOCKING", "Catch-up close stopped on blocking validation issues for period " & period.PeriodCode & ".", "توقف إقفال السنوات السابقة بسبب مشاكل مانعة في الفترة " & period.PeriodCode & ".", details.ToString())
        End If
        ' An OPEN period first goes to SOFT_CLOSED and records its own SOFT run. Any other status
        ' that is not hard-closed goes straight to the hard step.
        If String.Equals(period.StatusCode, "OPEN", StringComparison.OrdinalIgnoreCase) Then
            If Not _repository.UpdatePeriodStatus(period.FiscalPeriodId, "SOFT_CLOSED", "") Then Return FailWithDetails("SOFT_FAILED", "Could not set period to SOFT_CLOSED.", "تعذر تعيين الفترة إلى إقفال مبدئي.", details.ToString())
            _repository.InsertCloseRun(period.FiscalPeriodId, "SOFT", "SUCCESS", "Catch-up close soft step.", 0)
        End If
        If Not _repository.UpdatePeriodStatus(period.FiscalPeriodId, "HARD_CLOSED", "") Then Return FailWithDetails("HARD_FAILED", "Could not set period to HARD_CLOSED.", "تعذر تعيين الفترة إلى إقفال نهائي.", details.ToString())
        Dim runId = _repository.InsertCloseRun(period.FiscalPeriodId, "HARD", "SUCCESS", "Catch-up close hard step.", 0)
        details.AppendLine(period.PeriodCode & ": HARD_CLOSED")
        Return New FinancialCloseResult With {.Success = True, .CloseRunId = runId}
    End Function

    ''' <summary>
    ''' There are four outcomes: conflict, reuse of an existing YE_CLOSE, a hard-closed period with
    ''' no journal, or a new year-end posting through YearEndCloseService.
    ''' </summary>
    Private Function CloseYearEndPeriod(yearInfo As FiscalYearInfo, period As FiscalPeriodInfo, applyRepair As Boolean, details As StringBuilder) As FinancialCloseResult
        Dim existingYearEndReference = _yearEnd.GetExistingYearEndTranRef(period.FiscalPeriodId)
        If existingYearEndReference = 0 AndAlso _yearEnd.HasYearEndEntry(period.FiscalPeriodId) Then
            Return FailWithDetails("YE_CONFLICT", "A successful YEAR_END run exists without a detectable YE_CLOSE journal. Review history before catch-up close.", "توجد عملية إقفال نهاية سنة ناجحة دون قيد YE_CLOSE واضح. راجع السجل قبل الإقفال.", details.ToString())
        End If
        ' An existing journal is reused, not posted again. The period is only hard-closed if
        ' needed, and the result carries the existing reference with no run id.
        If existingYearEndReference > 0 Then
            If Not String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                If Not _repository.UpdatePeriodStatus(period.FiscalPeriodId, "HARD_CLOSED", "") Then Return FailWithDetails("HARD_FAILED", "YE_CLOSE exists, but period could not be hard-closed.", "قيد نهاية السنة موجود لكن تعذر إقفال الفترة نهائيًا.", details.ToString())
            End If
            details.AppendLine(period.PeriodCode & ": " & FinancialCloseText.T("existing YE_CLOSE reused.", "تم استخدام قيد نهاية السنة الموجود."))
            Return New FinancialCloseResult With {.Success = True, .GeneratedTranRef = existingYearEndReference}
        End If

        ' Closing the year again would need the period reopened first, so this case stops the run
        ' instead of posting.
        If String.Equals(period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
            Return FailWithDetails("YE_MISSING_HARD", "Year-end period is hard-closed but no YE_CLOSE journal exists. Reopen and review first.", "فترة نهاية السنة مقفلة نهائيًا ولا يوجد قيد YE_CLOSE. أعد الفتح والمراجعة أولاً.", details.ToString())
        End If

        If applyRepair Then _repository.RepairDerivedAmountMismatches(period.EndDate)
        ' The approver comes from Code.usr_id rather than request.ApprovedBy. The confirmation
        ' code is the period code, not the year code.
        Dim yearEndRequest As New FinancialCloseRequest With {
            .FiscalYearId = yearInfo.FiscalYearId,
            .FiscalPeriodId = period.FiscalPeriodId,
            .ClosingDate = period.EndDate,
            .RetainedEarningsAccount = _repository.LoadRetainedEarningsAccount(),
            .ReasonText = "Catch-up close",
            .ApprovedBy = Convert.ToString(Code.usr_id),
            .ConfirmationCode = period.PeriodCode
        }
        Dim yearEndResult = _yearEnd.ExecuteYearEndClose(yearEndRequest)
        ' On failure the catch-up log is attached to the returned result. A Nothing result is
        ' passed back unchanged.
        If yearEndResult Is Nothing OrElse Not yearEndResult.Success Then
            If yearEndResult IsNot Nothing Then yearEndResult.Details = details.ToString()
            Return yearEndResult
        End If
        details.AppendLine(period.PeriodCode & ": YE_CLOSE " & yearEndResult.GeneratedTranRef.ToString())
        Return yearEndResult
    End Function

    ''' <summary>
    ''' The adjustment path is used when the balance difference is above tolerance or when a repair
    ''' was requested. For example, a difference of 0.003 with no repair goes to plain generation.
    ''' Any failed result gets the log attached.
    ''' </summary>
    Private Function GenerateNextOpen(nextYear As FiscalYearInfo, request As CatchUpCloseRequest, details As StringBuilder) As FinancialCloseResult
        Dim sheet = _opening.GetBalanceSheetSummaryForOpen(nextYear.FiscalYearId)
        If sheet Is Nothing Then Return FailWithDetails("NO_SOURCE", "Could not load balance sheet summary for OPEN.", "تعذر تحميل ملخص الميزانية لقيد الافتتاح.", details.ToString())
        Dim result As FinancialCloseResult
        If Math.Abs(sheet.Difference) > BalanceTolerance OrElse request.ApplyDerivedAmountRepair Then
            ' The adjustment request reuses the catch-up reason, approver and repair flag, and
            ' confirms with the next year's code.
            result = _repair.ExecuteApprovedOpenWithAdjustment(New BalanceSheetRepairRequest With {
                .FiscalYearId = nextYear.FiscalYearId,
                .AdjustmentAccountRef = request.AdjustmentAccountRef,
                .ReasonText = request.ReasonText,
                .ApprovedBy = request.ApprovedBy,
                .ConfirmationCode = nextYear.YearCode,
                .ApplyDerivedAmountRepair = request.ApplyDerivedAmountRepair
            })
        Else
            result = _opening.GenerateOpenFromPreviousYear(nextYear.FiscalYearId)
        End If
        If result IsNot Nothing AndAlso result.Success Then
            details.AppendLine("OPEN " & nextYear.YearCode & ": " & result.GeneratedTranRef.ToString())
        ElseIf result IsNot Nothing Then
            result.Details = details.ToString()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns an empty list when the target year is missing. Only years that start strictly before
    ''' the target are considered.
    ''' </summary>
    Private Function GetSourceYears(targetFiscalYearId As Integer) As List(Of FiscalYearInfo)
        Dim target = _repository.LoadFiscalYear(targetFiscalYearId)
        Dim sourceYears As New List(Of FiscalYearInfo)()
        If target Is Nothing Then Return sourceYears
        For Each yearInfo In _repository.LoadFiscalYearsThroughTarget(targetFiscalYearId)
            If yearInfo.StartDate >= target.StartDate Then Continue For
            Dim yeAccount = _repository.GetYearEndPeriod(yearInfo.FiscalYearId)
            ' A year with no year-end period is always included, so the caller can report it or
            ' stop on it.
            If yeAccount Is Nothing Then
                sourceYears.Add(yearInfo)
                Continue For
            End If
            Dim periods = _repository.LoadPeriods(yearInfo.FiscalYearId)
            Dim hasOpenPeriod = periods.Any(Function(p) Not String.Equals(p.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase))
            ' A year is left out only when every period is hard-closed and a YE_CLOSE reference
            ' exists. A year whose periods are all closed but that has no YE_CLOSE reference is
            ' still included.
            If hasOpenPeriod OrElse _yearEnd.GetExistingYearEndTranRef(yeAccount.FiscalPeriodId) = 0 Then sourceYears.Add(yearInfo)
        Next
        Return sourceYears
    End Function

    ''' <summary>
    ''' This is used for failures before any year is processed, so there is no details log to
    ''' attach.
    ''' </summary>
    Private Shared Function Fail(status As String, messageEn As String, messageAr As String) As FinancialCloseResult
        Return New FinancialCloseResult With {.Success = False, .StatusCode = status, .MessageEn = messageEn, .MessageAr = messageAr}
    End Function

    ''' <summary>
    ''' Carries the log text gathered so far, so the caller can see which periods and years were
    ''' finished before the stop.
    ''' </summary>
    Private Shared Function FailWithDetails(status As String, messageEn As String, messageAr As String, details As String) As FinancialCloseResult
        Return New FinancialCloseResult With {.Success = False, .StatusCode = status, .MessageEn = messageEn, .MessageAr = messageAr, .Details = details}
    End Function

End Class
