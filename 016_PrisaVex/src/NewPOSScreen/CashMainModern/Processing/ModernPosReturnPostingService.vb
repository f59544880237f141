' Checks and posts a return bill of type CN from the modern POS draft, creating a credit note for
' the refunded amount. BuildReadiness validates the draft and recalculates its totals, resolves
' connection details and queries pos_return_bill for source rows that were already returned. It
' then sets CanSubmit from the blocker list and PostingEnabled from the posting gate.
' SubmitIfEnabled rebuilds that readiness and hands a copy of the bill to
' BillMasterService.Submit_bill, whose callback generates the credit note and rewrites the payment
' list. The posted bill is then read back. Blockers stop a submit, while warnings only annotate
' the result.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
''' <summary>
''' The class's fields are all ReadOnly delegates or services, and every per-call value travels in
''' the readiness or result object that is passed in or built.
''' </summary>
Public Class ModernPosReturnPostingService
    Implements IModernPosReturnPostingService

    Private ReadOnly totalsService As ModernPosTotalsService
    ''' <summary>
    ''' Called again on every BuildReadiness, so a change to the selected connection takes effect
    ''' without building a new service.
    ''' </summary>
    Private ReadOnly resolveConnection As Func(Of GreenTechConnections.GreenTechConnection)
    ''' <summary>
    ''' Consulted only after a draft has no blockers; its answer becomes PostingEnabled.
    ''' </summary>
    Private ReadOnly canPostReturn As Func(Of Boolean)

    ''' <summary>
    ''' Any argument left Nothing gets a default: a new totals service, the connection details
    ''' selected in mycon, or ModernPosPostingGate.IsLivePostingEnabledForUat.
    ''' </summary>
    Public Sub New(Optional totalsService As ModernPosTotalsService = Nothing, Optional resolveConnection As Func(Of GreenTechConnections.GreenTechConnection) = Nothing, Optional canPostReturn As Func(Of Boolean) = Nothing)
        Me.totalsService = If(totalsService, New ModernPosTotalsService())
        Me.resolveConnection = If(resolveConnection, Function() mycon.selectedConnectionDetails)
        Me.canPostReturn = If(canPostReturn, Function() ModernPosPostingGate.IsLivePostingEnabledForUat())
    End Sub

    ''' <summary>
    ''' Each stage runs only when the earlier stages left no blockers, so the database is never
    ''' queried for a draft that is already invalid. The result is wrapped in Ok even when blocked,
    ''' so callers must read CanSubmit and PostingEnabled from the readiness in Data.
    ''' </summary>
    Public Function BuildReadiness(state As ModernPosBillState) As ModernPosOperationResult Implements IModernPosReturnPostingService.BuildReadiness
        Dim readiness As New ModernPosReturnPostingReadiness() With {
            .State = state
        }

        ValidateState(state, readiness)

        If readiness.Blockers.Count = 0 Then
            ' A resolver exception is turned into a warning and Nothing, and the Nothing case then
            ' becomes the blocker added below.
            readiness.ConnectionDetails = SafeResolveConnection(readiness)
            If readiness.ConnectionDetails Is Nothing Then
                readiness.Blockers.Add("Database connection details are not initialized.")
            End If
        End If

        If readiness.Blockers.Count = 0 Then
            VerifySourceRowsNotReturned(readiness)
        End If

        readiness.CanSubmit = readiness.Blockers.Count = 0
        ' AndAlso skips the gate when blockers exist, so gate failures only show up as warnings on
        ' drafts that could otherwise be submitted.
        readiness.PostingEnabled = readiness.CanSubmit AndAlso SafeCanPostReturn(readiness)
        readiness.PostingBlockedReason = BuildBlockedReason(readiness)

        Return ModernPosOperationResult.Ok(BuildReadinessMessage(readiness), readiness, True)
    End Function

    ''' <summary>
    ''' The passed readiness is rebuilt from its State before anything is posted, so flags from an
    ''' earlier readiness call do not decide the outcome. A source row returned in the meantime
    ''' shows up here as a blocker.
    ''' </summary>
    Public Function SubmitIfEnabled(readiness As ModernPosReturnPostingReadiness) As ModernPosOperationResult Implements IModernPosReturnPostingService.SubmitIfEnabled
        If readiness Is Nothing Then
            Return ModernPosOperationResult.Fail("Return posting readiness has not been prepared.", True)
        End If

        Dim latestReadiness = BuildReadiness(readiness.State)
        Dim refreshed = TryCast(latestReadiness?.Data, ModernPosReturnPostingReadiness)
        ' If the rebuilt Data is not a readiness object, the caller's original readiness is kept.
        If refreshed IsNot Nothing Then
            readiness = refreshed
        End If

        If Not readiness.CanSubmit Then
            Return ModernPosOperationResult.Fail("Return posting is blocked: " & String.Join("; ", readiness.Blockers.ToArray()), True)
        End If

        If Not readiness.PostingEnabled Then
            Return ModernPosOperationResult.Fail("Return posting remains disabled until Modern POS return posting UAT is approved.", True)
        End If

        ' Filled in by the Submit_bill callback through the closure, and stays empty if that
        ' callback never runs.
        Dim generatedCreditNote = ""
        Dim result As New ModernPosReturnSubmitResult() With {
            .SourceBillNo = readiness.SourceBillNo,
            .SourceBranchCode = readiness.SourceBranchCode,
            .ReturnLineCount = readiness.ReturnLineCount,
            .NetAmount = readiness.NetAmount
        }

        Try
            ' The submit gets the result of Clone with its collections filled in and BillType
            ' forced to CN, whatever the draft header held.
            Dim submitModel = readiness.State.Bill.Clone()
            EnsureBillCollections(submitModel)
            submitModel.Bill.BillType = "CN"
            Dim session = readiness.State.Session

            ' Mode "P" matches the SubmitMode reported in the result. The callback receives the
            ' submit's own SqlCommand and the new bill number, so the credit-note lookup and
            ' insert run on that command.
            Dim status = BillMasterService.Submit_bill(
                readiness.ConnectionDetails,
                submitModel,
                session.ShiftId,
                FormatShiftDate(session.SalesDate),
                "P",
                SafeBranchCode(session),
                SafeUserId(session),
                SafePosId(session),
                SafeDefaultLocationCode(),
                SafeUserName(session),
                SafeDefaultCurrencyCode(),
                SafeGlobalDateFormat(),
                "",
                "",
                0,
                False,
                Sub(cmd, model, newBillNo, branchCode)
                    generatedCreditNote = PrepareCreditNotePayment(cmd, model, newBillNo, branchCode, readiness)
                End Sub,
                "")

            ' Every missing piece of the returned status counts as failure, and no result object
            ' is returned in that case.
            If status Is Nothing OrElse Not status.Status OrElse status.billModel Is Nothing OrElse status.billModel.Bill Is Nothing Then
                Return ModernPosOperationResult.Fail("Return bill submit service returned an unsuccessful status.", True)
            End If

            result.Success = True
            result.PostedBill = status.billModel
            result.PostedBillNo = SafeText(status.billModel.Bill.BillNo)
            result.CreditNoteNumber = generatedCreditNote
            readiness.GeneratedCreditNoteNumber = generatedCreditNote
            ' NetAmount stays negative while PaidAmount is its absolute value. For example, a net
            ' of -45.00 reports PaidAmount 45.00 and ChangeAmount 0.
            result.PostingSubmitResult = New ModernPosPostingSubmitResult() With {
                .Success = True,
                .Message = "Modern POS return posted successfully: " & result.PostedBillNo,
                .SubmitMode = "P",
                .BillNo = result.PostedBillNo,
                .NetAmount = readiness.NetAmount,
                .PaidAmount = readiness.AbsoluteReturnAmount,
                .ChangeAmount = 0D,
                .PostedBill = status.billModel
            }

            ' Verification only adds warnings, so Success stays True even when the read-back
            ' disagrees or fails.
            VerifyPostedReturn(result, SafeBranchCode(session))
            result.Message = BuildSubmitMessage(result)
            Return ModernPosOperationResult.Ok(result.Message, result, True)
        Catch ex As Exception
            Return ModernPosOperationResult.Fail("Modern POS return submit failed: " & ex.Message, True)
        End Try
    End Function

    ''' <summary>
    ''' The first group of checks covers the structure of the draft. If any of them fails, the
    ''' method exits before Recalculate and the later checks, because those dereference
    ''' state.Bill.Bill and state.Lines.
    ''' </summary>
    Private Sub ValidateState(state As ModernPosBillState, readiness As ModernPosReturnPostingReadiness)
        If readiness Is Nothing Then
            Exit Sub
        End If

        If state Is Nothing Then
            readiness.Blockers.Add("Bill state is not initialized.")
            Exit Sub
        End If

        If state.Session Is Nothing OrElse Not state.Session.IsShiftOpen Then
            readiness.Blockers.Add("No open POS shift.")
        End If

        If state.Lines Is Nothing OrElse state.Lines.Count = 0 Then
            readiness.Blockers.Add("No return lines are available.")
        End If

        If state.Bill Is Nothing OrElse state.Bill.Bill Is Nothing Then
            readiness.Blockers.Add("Bill header is not available.")
        End If

        If readiness.Blockers.Count > 0 Then
            Exit Sub
        End If

        ' Recalculate refreshes state.Totals, and the draft's net must come out negative. For
        ' example, SR lines worth -20 and -25 give NetAmount -45 and AbsoluteReturnAmount 45.
        totalsService.Recalculate(state)
        readiness.NetAmount = If(state.Totals Is Nothing, 0D, state.Totals.NetAmount)
        readiness.AbsoluteReturnAmount = Math.Abs(readiness.NetAmount)

        If Not TextEquals(state.Bill.Bill.BillType, "CN") Then
            readiness.Blockers.Add("Return bill type must be CN.")
        End If

        If readiness.NetAmount >= 0D Then
            readiness.Blockers.Add("Return bill total must be negative.")
        End If

        If state.Bill.TranList Is Nothing OrElse state.Bill.TranList.Count = 0 Then
            readiness.Blockers.Add("Bill transaction list is empty.")
        End If

        Dim sourceBillNo As String = ""
        Dim sourceBranchCode As String = ""
        Dim returnLineCount As Integer = 0

        ' Nothing lines are skipped and not counted. A non-SR line adds one blocker per
        ' occurrence, so the blocker list may repeat messages.
        For Each line In state.Lines
            If line Is Nothing Then
                Continue For
            End If

            If Not IsReturnLine(line) Then
                readiness.Blockers.Add("Return draft contains a non-return transaction line.")
                Continue For
            End If

            ' Counted before the reference is parsed, so an SR line with a bad ReturnFrom still
            ' counts but also adds its own blocker.
            returnLineCount += 1

            Dim returnParts = ParseReturnFrom(line.ReturnFrom)
            If returnParts Is Nothing Then
                readiness.Blockers.Add("Return line is missing valid source reference: " & line.DisplayName)
                Continue For
            End If

            ' The first valid reference fixes the source bill and branch, and every later line is
            ' compared to it.
            If String.IsNullOrWhiteSpace(sourceBillNo) Then
                sourceBillNo = returnParts(0)
            End If
            If String.IsNullOrWhiteSpace(sourceBranchCode) Then
                sourceBranchCode = returnParts(1)
            End If

            ' For example, lines "1001|BR1|5" and "1002|BR1|7" trigger this blocker on the second
            ' line. Matching ignores case and surrounding spaces.
            If Not TextEquals(sourceBillNo, returnParts(0)) OrElse Not TextEquals(sourceBranchCode, returnParts(1)) Then
                readiness.Blockers.Add("Return draft contains source lines from more than one bill.")
            End If
        Next

        readiness.ReturnLineCount = returnLineCount
        readiness.SourceBillNo = sourceBillNo
        readiness.SourceBranchCode = sourceBranchCode

        ' These run even after loop blockers, so one draft can report several independent problems
        ' together.
        If returnLineCount = 0 Then
            readiness.Blockers.Add("No SR return lines are available.")
        End If
        If String.IsNullOrWhiteSpace(sourceBillNo) Then
            readiness.Blockers.Add("Source bill number is missing.")
        End If
        If String.IsNullOrWhiteSpace(sourceBranchCode) Then
            readiness.Blockers.Add("Source branch code is missing.")
        End If
    End Sub

    ''' <summary>
    ''' Opens its own connection through Code.GetConnection rather than the resolved connection
    ''' details. One parameterised command is reused, with its three values reset for each line. Any
    ''' database exception becomes a blocker, so submit stays blocked while this check cannot run.
    ''' </summary>
    Private Sub VerifySourceRowsNotReturned(readiness As ModernPosReturnPostingReadiness)
        If readiness Is Nothing OrElse readiness.State Is Nothing OrElse readiness.State.Lines Is Nothing Then
            Exit Sub
        End If

        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then
                    readiness.Blockers.Add("Database connection could not be opened for duplicate return validation.")
                    Exit Sub
                End If

                Using cmd As New SqlCommand("SELECT COUNT(1) FROM pos_return_bill WHERE return_from_bill=@source_bill AND from_branch_code=@source_branch AND from_tranid=@source_tran;", con)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@source_bill", SqlDbType.VarChar, 50)
                    cmd.Parameters.Add("@source_branch", SqlDbType.VarChar, 50)
                    cmd.Parameters.Add("@source_tran", SqlDbType.Int)

                    For Each line In readiness.State.Lines
                        If line Is Nothing Then
                            Continue For
                        End If

                        ' Lines without a parsable reference already got a blocker in
                        ' ValidateState and are skipped here. Any line with a valid reference is
                        ' checked, whatever its TranType.
                        Dim returnParts = ParseReturnFrom(line.ReturnFrom)
                        If returnParts Is Nothing Then
                            Continue For
                        End If

                        Dim sourceTranId = SafeInteger(returnParts(2))
                        cmd.Parameters("@source_bill").Value = returnParts(0)
                        cmd.Parameters("@source_branch").Value = returnParts(1)
                        cmd.Parameters("@source_tran").Value = sourceTranId

                        ' A count above zero means pos_return_bill already links that source bill,
                        ' branch and transaction id to a return.
                        If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then
                            readiness.Blockers.Add("Source transaction already returned: " & returnParts(0) & " / " & sourceTranId.ToString())
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
            readiness.Blockers.Add("Duplicate return validation failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs as the Submit_bill callback. The callback is a Sub, so its guards throw
    ''' InvalidOperationException because that is the only way they can stop the flow. The generated
    ''' credit-note number is returned to the closure in SubmitIfEnabled.
    ''' </summary>
    Private Shared Function PrepareCreditNotePayment(cmd As SqlCommand, model As LanriDex.BillMasterModel, newBillNo As Integer, branchCode As String, readiness As ModernPosReturnPostingReadiness) As String
        If cmd Is Nothing Then
            Throw New InvalidOperationException("Credit-note command is not available.")
        End If

        If model Is Nothing OrElse model.Bill Is Nothing Then
            Throw New InvalidOperationException("Credit-note bill model is not available.")
        End If

        If newBillNo <= 0 Then
            Throw New InvalidOperationException("Credit-note bill number was not generated.")
        End If

        ' The readiness's absolute return amount is preferred. Without a readiness, the model's
        ' NetAmt is used, made positive. A zero amount is rejected either way.
        Dim amount = If(readiness Is Nothing, Math.Abs(SafeDecimal(model.Bill.NetAmt)), readiness.AbsoluteReturnAmount)
        If amount <= 0D Then
            Throw New InvalidOperationException("Credit-note amount must be greater than zero.")
        End If

        Dim creditNoteNo = GenerateCreditNote(cmd, newBillNo, amount, branchCode)
        If String.IsNullOrWhiteSpace(creditNoteNo) Then
            Throw New InvalidOperationException("Credit-note number could not be generated.")
        End If

        ' The model is rewritten with the generated bill number and credit-note data. Its payment
        ' list is replaced by a single Credit Note payment for the full positive amount at rate 1,
        ' with the credit-note number stored in CardNo.
        EnsureBillCollections(model)
        model.Bill.BillNo = newBillNo.ToString()
        model.Bill.BillType = "CN"
        model.Bill.CnNo = creditNoteNo
        model.Bill.CnAmt = Convert.ToDouble(amount)
        model.PaymentList.Clear()
        model.PaymentList.Add(New LanriDex.PaymentDetail() With {
            .PaymentName = "Credit Note",
            .PaymentGiven = Convert.ToDouble(amount),
            .FcAmt = Convert.ToDouble(amount),
            .LcAmt = Convert.ToDouble(amount),
            .PayMode = "CN",
            .PAYMODETYPE = "CN",
            .PayType = "O",
            .CardNo = creditNoteNo,
            .BillNo = CStr(newBillNo),
            .OtherBalance = 0R,
            .Rate = 1R,
            .posID = SafeCodePosId()
        })

        Return creditNoteNo
    End Function

    ''' <summary>
    ''' Reuses the caller's command, clearing its parameters first. CommandTimeout 0 lets the query
    ''' wait indefinitely. The recursive CTE makes 100 random values in [0,1) and scales each by
    ''' 10^10, so 0.4271 becomes 4271000000. It then takes one that is not already a cn_no in
    ''' POS_CN_MASTER.
    ''' </summary>
    Friend Shared Function GenerateCreditNote(cmd As SqlCommand, newBillNo As Integer, amount As Decimal, branchCode As String) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "WITH RandomNumbers (RowNumber, RandomNumber) AS (
    SELECT 1 AS RowNumber, RAND(CHECKSUM(NEWID())) AS RandomNumber
    UNION ALL
    SELECT rn.RowNumber + 1,
           RAND(CHECKSUM(NEWID()))
    FROM RandomNumbers rn
    WHERE rn.RowNumber < 100
)
SELECT TOP (1)
       ROUND(rn.RandomNumber * 10000000000, 0) AS RoundedRandomNumber
FROM RandomNumbers rn
WHERE ROUND(rn.RandomNumber * 10000000000, 0) NOT IN (SELECT cn_no FROM POS_CN_MASTER);"
        Dim cnNoValue = cmd.ExecuteScalar()
        ' When no candidate survives the NOT IN filter, ExecuteScalar yields no value and an empty
        ' string is returned, which the caller turns into an exception.
        If cnNoValue Is Nothing OrElse Convert.IsDBNull(cnNoValue) Then
            Return ""
        End If

        Dim creditNoteNo = Convert.ToString(cnNoValue).Trim()
        If String.IsNullOrWhiteSpace(creditNoteNo) Then
            Return ""
        End If

        ' The new credit note is recorded with USED 'N', the positive amount and the bill number.
        ' A Nothing branch code is stored as an empty string.
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "INSERT INTO POS_CN_MASTER (CN_NO, BILL_NO, USED, cn_amt, branch_code)
 VALUES (@cn_no, @bill_no, 'N', @cn_amt, @branch_code);"
        cmd.Parameters.Add("@cn_no", SqlDbType.VarChar, 50).Value = creditNoteNo
        cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = newBillNo
        cmd.Parameters.Add("@cn_amt", SqlDbType.Money).Value = amount
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
        cmd.ExecuteNonQuery()

        Return creditNoteNo
    End Function

    ''' <summary>
    ''' Reads the posted bill back over a fresh connection and runs three checks. The bill must be
    ''' type CN with a negative net, pos_return_bill must hold at least as many link rows as
    ''' submitted SR lines, and the stored payment total must be negative. Each mismatch or
    ''' exception becomes a warning, not a failure.
    ''' </summary>
    Private Shared Sub VerifyPostedReturn(result As ModernPosReturnSubmitResult, branchCode As String)
        If result Is Nothing Then
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(result.PostedBillNo) Then
            result.Warnings.Add("Posted bill number is missing for return verification.")
            Exit Sub
        End If

        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then
                    result.Warnings.Add("Database connection could not be opened for return read-back verification.")
                    Exit Sub
                End If

                ' PostedBill is replaced by the read-back model, so the result shows what the
                ' database holds rather than the model returned by the submit.
                result.PostedBill = LanriDex.POSBillReader.FillBillModel(con, result.PostedBillNo, branchCode)
                If result.PostedBill Is Nothing OrElse result.PostedBill.Bill Is Nothing Then
                    result.Warnings.Add("Posted return bill could not be read back.")
                Else
                    If Not TextEquals(result.PostedBill.Bill.BillType, "CN") Then
                        result.Warnings.Add("Read-back bill type is not CN.")
                    End If
                    Dim netAmount = SafeDecimal(result.PostedBill.Bill.NetAmt)
                    If netAmount >= 0D Then
                        result.Warnings.Add("Read-back return bill net amount is not negative.")
                    End If
                End If

                result.ReturnLinkCount = CountReturnLinks(con, result.PostedBillNo, branchCode)
                If result.ReturnLinkCount < result.ReturnLineCount Then
                    result.Warnings.Add("Return link count is lower than submitted return line count.")
                End If

                result.PaymentGivenTotal = SumPaymentGiven(con, result.PostedBillNo, branchCode)
                If result.PaymentGivenTotal >= 0D Then
                    result.Warnings.Add("Return payment total was not stored as a negative amount.")
                End If
            End Using
        Catch ex As Exception
            result.Warnings.Add("Return verification failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counts pos_return_bill rows whose own bill_no and branch_code match the posted return; the
    ''' duplicate check matches on the return_from columns instead.
    ''' </summary>
    Private Shared Function CountReturnLinks(con As SqlConnection, billNo As String, branchCode As String) As Integer
        Using cmd As New SqlCommand("SELECT COUNT(1) FROM pos_return_bill WHERE bill_no=@bill_no AND branch_code=@branch_code;", con)
            cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' ISNULL makes a bill with no payment rows sum to 0, which the caller then flags as not
    ''' negative.
    ''' </summary>
    Private Shared Function SumPaymentGiven(con As SqlConnection, billNo As String, branchCode As String) As Decimal
        Using cmd As New SqlCommand("SELECT ISNULL(SUM(PAYMENTGIVEN),0) FROM pos_bill_payment WHERE bill_no=@bill_no AND branch_code=@branch_code;", con)
            cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
            Return SafeDecimal(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Exceptions become warnings so that a broken resolver yields a blocked readiness instead of a
    ''' thrown error.
    ''' </summary>
    Private Function SafeResolveConnection(readiness As ModernPosReturnPostingReadiness) As GreenTechConnections.GreenTechConnection
        Try
            Return resolveConnection()
        Catch ex As Exception
            readiness.Warnings.Add("Connection resolver failed: " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A failing gate is treated as disabled.
    ''' </summary>
    Private Function SafeCanPostReturn(readiness As ModernPosReturnPostingReadiness) As Boolean
        Try
            Return canPostReturn()
        Catch ex As Exception
            readiness.Warnings.Add("Return posting gate resolver failed: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' There are three outcomes: ready and enabled, ready but locked by the gate, or blocked with
    ''' every blocker joined by semicolons.
    ''' </summary>
    Private Shared Function BuildReadinessMessage(readiness As ModernPosReturnPostingReadiness) As String
        If readiness Is Nothing Then
            Return "Return posting readiness was not created."
        End If

        If readiness.CanSubmit AndAlso readiness.PostingEnabled Then
            Return "Return posting ready for guarded submit. Net " & readiness.NetAmount.ToString("N2") & "."
        End If

        If readiness.CanSubmit Then
            Return "Return posting ready and locked for UAT. Net " & readiness.NetAmount.ToString("N2") & "."
        End If

        Return "Return posting blocked: " & String.Join("; ", readiness.Blockers.ToArray()) & "."
    End Function

    ''' <summary>
    ''' Returns an empty reason only when the draft can be submitted and posting is enabled.
    ''' </summary>
    Private Shared Function BuildBlockedReason(readiness As ModernPosReturnPostingReadiness) As String
        If readiness Is Nothing Then
            Return "Return posting readiness is unavailable."
        End If

        If Not readiness.CanSubmit Then
            Return "Return posting has blockers and submit is locked."
        End If

        If readiness.PostingEnabled Then
            Return ""
        End If

        Return "Return posting context is ready, but submit is locked until Modern POS return UAT approval."
    End Function

    ''' <summary>
    ''' Warnings are added to the success message, so a posted return with a failed read-back still
    ''' reports its bill and credit-note numbers.
    ''' </summary>
    Private Shared Function BuildSubmitMessage(result As ModernPosReturnSubmitResult) As String
        If result Is Nothing Then
            Return "Return submit did not return a result."
        End If

        Dim message = "Posted return bill #" & result.PostedBillNo & " with credit note #" & result.CreditNoteNumber & "."
        If result.Warnings IsNot Nothing AndAlso result.Warnings.Count > 0 Then
            message &= " Verification warning: " & String.Join("; ", result.Warnings.ToArray())
        End If
        Return message
    End Function

    ''' <summary>
    ''' Expects "bill|branch|tranId". For example, "1001|BR1|5" gives {"1001","BR1","5"}, while
    ''' "1001|BR1", "1001|BR1|0" or "1001||5" give Nothing.
    ''' </summary>
    Private Shared Function ParseReturnFrom(value As String) As String()
        If String.IsNullOrWhiteSpace(value) Then
            Return Nothing
        End If

        Dim parts = value.Split("|"c)
        If parts Is Nothing OrElse parts.Length <> 3 Then
            Return Nothing
        End If

        If String.IsNullOrWhiteSpace(parts(0)) OrElse String.IsNullOrWhiteSpace(parts(1)) OrElse SafeInteger(parts(2)) <= 0 Then
            Return Nothing
        End If

        Return New String() {parts(0).Trim(), parts(1).Trim(), parts(2).Trim()}
    End Function

    ''' <summary>
    ''' Only lines whose TranType is SR, compared without regard to case or padding, count as return
    ''' lines.
    ''' </summary>
    Private Shared Function IsReturnLine(line As ModernPosTransactionLineModel) As Boolean
        Return line IsNot Nothing AndAlso TextEquals(line.TranType, "SR")
    End Function

    ''' <summary>
    ''' Replaces each Nothing member with an empty instance so that the submit and PaymentList.Clear
    ''' in the callback do not hit null collections. Existing collections are left untouched.
    ''' </summary>
    Private Shared Sub EnsureBillCollections(bill As LanriDex.BillMasterModel)
        If bill Is Nothing Then
            Exit Sub
        End If
        If bill.Bill Is Nothing Then
            bill.Bill = New LanriDex.BillInfo()
        End If
        If bill.Customer Is Nothing Then
            bill.Customer = New LanriDex.CustomerMaster()
        End If
        If bill.TranList Is Nothing Then
            bill.TranList = New List(Of LanriDex.BillTransaction)()
        End If
        If bill.PackageList Is Nothing Then
            bill.PackageList = New List(Of LanriDex.PackageItem)()
        End If
        If bill.KidsList Is Nothing Then
            bill.KidsList = New List(Of LanriDex.KidsTransaction)()
        End If
        If bill.LeasingList Is Nothing Then
            bill.LeasingList = New List(Of LanriDex.LeasingTransaction)()
        End If
        If bill.PaymentList Is Nothing Then
            bill.PaymentList = New List(Of LanriDex.PaymentDetail)()
        End If
        If bill.KitchenPrinters Is Nothing Then
            bill.KitchenPrinters = New List(Of LanriDex.KitchenPrinterItem)()
        End If
        If bill.VoidTrans Is Nothing Then
            bill.VoidTrans = New List(Of LanriDex.BillTransaction)()
        End If
    End Sub

    ''' <summary>
    ''' The session's trimmed value wins. Otherwise the module-level value is used, and an exception
    ''' while reading it gives an empty string. SafeUserId, SafePosId and SafeUserName follow the
    ''' same order.
    ''' </summary>
    Private Shared Function SafeBranchCode(session As ModernPosSessionContext) As String
        If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.BranchCode) Then
            Return session.BranchCode.Trim()
        End If
        Try
            Return If(Code.Branch_Code, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafeUserId(session As ModernPosSessionContext) As String
        If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.UserId) Then
            Return session.UserId.Trim()
        End If
        Try
            Return If(Code.usr_id, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafePosId(session As ModernPosSessionContext) As String
        If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.PosId) Then
            Return session.PosId.Trim()
        End If
        Try
            Return If(Code.pos_id, "")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads only the module-level pos id, unlike SafePosId, because the callback's payment row has
    ''' no session available.
    ''' </summary>
    Private Shared Function SafeCodePosId() As String
        Try
            Return If(Code.pos_id, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafeUserName(session As ModernPosSessionContext) As String
        If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.UserName) Then
            Return session.UserName.Trim()
        End If
        Try
            Return If(Code.user_name, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafeDefaultLocationCode() As String
        Try
            Return If(Code.Default_Location_Code, "")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafeDefaultCurrencyCode() As String
        Try
            Return If(Code.Default_Currency_Code, "")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Nothing, DBNull and values that fail conversion all become an empty string.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return ""
        End If
        Try
            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Nothing, DBNull and unconvertible values become 0, so a missing NetAmt reads as zero and
    ''' fails the negative checks.
    ''' </summary>
    Private Shared Function SafeDecimal(value As Object) As Decimal
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return 0D
        End If
        Try
            Return Convert.ToDecimal(value)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Non-numeric text such as "abc" becomes 0, which is how ParseReturnFrom rejects a bad
    ''' transaction id.
    ''' </summary>
    Private Shared Function SafeInteger(value As Object) As Integer
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return 0
        End If
        Try
            Return Convert.ToInt32(value)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Nothing is treated as an empty string and both sides are trimmed, so " cn " equals "CN" and
    ''' Nothing equals "".
    ''' </summary>
    Private Shared Function TextEquals(left As String, right As String) As Boolean
        Return String.Equals(If(left, "").Trim(), If(right, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function
End Class
End Namespace
