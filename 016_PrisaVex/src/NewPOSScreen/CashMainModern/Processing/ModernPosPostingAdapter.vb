' Checks whether a Modern POS bill and its payment draft can be posted, then hands an approved
' bill to the bill master submit service. BuildPostingReadiness runs the validation rules and
' collects blockers and warnings into a readiness object. It resolves the connection and the
' posting switch through the injected delegates, then copies the outcome back onto the payment
' draft. SubmitIfEnabled takes that readiness object and posts only when it has no blockers and
' posting is enabled, so the two must be called in that order. Missing session values fall back to
' shared defaults read from Code.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosPostingAdapter
        Implements IModernPosPostingService

        ''' <summary>
        ''' Invoked on every readiness build rather than once at construction. A Nothing result is
        ''' not an error here; it becomes a blocker in BuildPostingReadiness.
        ''' </summary>
        Private ReadOnly resolveConnection As Func(Of GreenTechConnections.GreenTechConnection)
        ''' <summary>
        ''' Consulted only after all blockers have cleared, and its result alone decides whether
        ''' submit is unlocked for a ready bill.
        ''' </summary>
        Private ReadOnly isPostingEnabled As Func(Of Boolean)

        Public Sub New(resolveConnection As Func(Of GreenTechConnections.GreenTechConnection), isPostingEnabled As Func(Of Boolean))
            ' Nothing delegates are replaced with ones returning Nothing and False. A missing
            ' resolver therefore produces the "connection not initialized" blocker and keeps
            ' posting disabled, instead of raising an exception when invoked.
            Me.resolveConnection = If(resolveConnection, Function() Nothing)
            Me.isPostingEnabled = If(isPostingEnabled, Function() False)
        End Sub

        ''' <summary>
        ''' Always returns a successful operation result carrying the readiness object, even when
        ''' posting is blocked. Callers must read CanSubmit and PostingEnabled from the payload, not
        ''' the result's success flag. The submit mode is trimmed and upper-cased, and blank becomes
        ''' "P", so " p " ends up as "P".
        ''' </summary>
        Public Function BuildPostingReadiness(state As ModernPosBillState, paymentDraft As ModernPosPaymentDraft, Optional submitMode As String = "P") As ModernPosOperationResult Implements IModernPosPostingService.BuildPostingReadiness
            ' PostingEnabled stays False here and is only raised at the end, once the blocker list
            ' is empty and the enable switch agrees.
            Dim readiness As New ModernPosPostingReadiness() With {
                .PaymentDraft = paymentDraft,
                .SubmitMode = NormalizeSubmitMode(submitMode),
                .PostingEnabled = False
            }

            ' Validation runs before the connection and context checks, so its blockers appear
            ' first in the joined blocked message.
            ValidateState(state, paymentDraft, readiness)

            If state IsNot Nothing AndAlso state.Session IsNot Nothing Then
                readiness.ShiftId = state.Session.ShiftId
                readiness.ShiftDateText = FormatShiftDate(state.Session.SalesDate)
                readiness.PosId = state.Session.PosId
                readiness.UserId = state.Session.UserId
                readiness.UserName = state.Session.UserName
                readiness.BranchCode = state.Session.BranchCode
                readiness.PriceListCode = SafePriceListCode(state.Session.PriceListCode)
                readiness.OrderModeId = state.Session.OrderModeId
                readiness.OrderModeName = state.Session.OrderModeName
            Else
                ' Even without a session a price list code is resolved, so the fallback order mode
                ' and the context always receive a non-blank code.
                readiness.PriceListCode = SafePriceListCode("")
            End If

            ' A resolver that throws only adds a warning; the blocker comes from the Nothing it
            ' then returns.
            readiness.ConnectionDetails = SafeResolveConnection(readiness)
            If readiness.ConnectionDetails Is Nothing Then
                readiness.Blockers.Add("Database connection details are not initialized.")
            End If

            ' Amounts are recomputed here even though ValidateState already read them, because
            ' that method only records blockers and stores no values.
            Dim bill = If(paymentDraft Is Nothing, Nothing, paymentDraft.Bill)
            If bill IsNot Nothing Then
                readiness.NetAmount = ReadBillNetAmount(bill)
                readiness.PaidAmount = SumPaymentAmount(bill.PaymentList)
                ' The change amount is copied from the draft as given; nothing checks it against
                ' paid minus net.
                readiness.ChangeAmount = If(paymentDraft Is Nothing, 0D, paymentDraft.ChangeAmount)
                readiness.Context = BuildContext(state, bill, readiness)
            End If

            ' Context is Nothing whenever the draft has no bill or the state is Nothing. That adds
            ' this blocker alongside the ones ValidateState already recorded.
            If readiness.Context Is Nothing Then
                readiness.Blockers.Add("Posting context could not be built.")
            End If

            ' Only blockers count; warnings such as the order-mode fallback never prevent submit.
            readiness.CanSubmit = readiness.Blockers.Count = 0
            ' AndAlso short-circuits, so the enable switch is not called at all for blocked bills,
            ' and its failure warning can only appear on otherwise ready ones.
            readiness.PostingEnabled = readiness.CanSubmit AndAlso SafeIsPostingEnabled(readiness)
            readiness.PostingBlockedReason = BuildPostingBlockedReason(readiness)

            ' Writing the outcome onto the draft lets the payment screen show the state without
            ' holding on to the readiness object.
            If paymentDraft IsNot Nothing Then
                paymentDraft.PostingEnabled = readiness.PostingEnabled
                paymentDraft.PostingBlockedReason = readiness.PostingBlockedReason
            End If

            Return ModernPosOperationResult.Ok(BuildReadinessMessage(readiness), readiness, True)
        End Function

        ''' <summary>
        ''' Relies on the flags BuildPostingReadiness stored and does not rerun validation. The bill
        ''' itself is read from the draft at this point.
        ''' </summary>
        Public Function SubmitIfEnabled(readiness As ModernPosPostingReadiness) As ModernPosOperationResult Implements IModernPosPostingService.SubmitIfEnabled
            If readiness Is Nothing Then
                Return ModernPosOperationResult.Fail("Posting readiness has not been prepared.", True)
            End If

            ' The blocker check comes before the enable check, so a blocked bill reports its
            ' blockers rather than the locked message.
            If Not readiness.CanSubmit Then
                Return ModernPosOperationResult.Fail("Posting is blocked: " & String.Join("; ", readiness.Blockers.ToArray()), True)
            End If

            If Not readiness.PostingEnabled Then
                Return ModernPosOperationResult.Fail("Posting remains disabled until Modern POS posting UAT is approved.", True)
            End If

            Try
                Dim bill = If(readiness.PaymentDraft Is Nothing, Nothing, readiness.PaymentDraft.Bill)
                If bill Is Nothing Then
                    Return ModernPosOperationResult.Fail("Posting bill model is missing.", True)
                End If

                ' The clone of the bill is passed, along with shift, mode and amounts from
                ' readiness. Branch, user and POS come from readiness with Code fallbacks,
                ' location, currency and date format from Code. The trailing arguments are fixed
                ' empty, zero, False and Nothing values.
                Dim submitResult = BillMasterService.Submit_bill(
                    readiness.ConnectionDetails,
                    bill.Clone(),
                    readiness.ShiftId,
                    readiness.ShiftDateText,
                    readiness.SubmitMode,
                    SafeBranchCode(readiness),
                    SafeUserId(readiness),
                    SafePosId(readiness),
                    SafeDefaultLocationCode(),
                    SafeUserName(readiness),
                    SafeDefaultCurrencyCode(),
                    SafeGlobalDateFormat(),
                    "",
                    "",
                    0,
                    False,
                    Nothing,
                    "")

                ' A successful status without a bill model or header is still treated as failure,
                ' so BillNo below is never read through Nothing.
                If submitResult Is Nothing OrElse Not submitResult.Status OrElse submitResult.billModel Is Nothing OrElse submitResult.billModel.Bill Is Nothing Then
                    Return ModernPosOperationResult.Fail("Bill submit service returned an unsuccessful status.", True)
                End If

                ' SafeText turns Nothing into "", so the success message can end without a bill
                ' number.
                Dim postedBillNo = SafeText(submitResult.billModel.Bill.BillNo)
                ' Net, paid and change come from the readiness snapshot, not from the posted bill
                ' returned by the service.
                Dim submitPayload As New ModernPosPostingSubmitResult() With {
                    .Success = True,
                    .Message = "Modern POS bill posted successfully: " & postedBillNo,
                    .SubmitMode = readiness.SubmitMode,
                    .BillNo = postedBillNo,
                    .NetAmount = readiness.NetAmount,
                    .PaidAmount = readiness.PaidAmount,
                    .ChangeAmount = readiness.ChangeAmount,
                    .PostedBill = submitResult.billModel
                }

                Return ModernPosOperationResult.Ok(submitPayload.Message, submitPayload, True)
            Catch ex As Exception
                Return ModernPosOperationResult.Fail("Modern POS submit failed: " & ex.Message, True)
            End Try
        End Function

        ''' <summary>
        ''' Appends blockers without stopping at the first one. It returns early when there is no
        ''' state, because nothing else can be read. It also returns early when there is no bill
        ''' model, after the session, line and draft checks have already run.
        ''' </summary>
        Private Shared Sub ValidateState(state As ModernPosBillState, paymentDraft As ModernPosPaymentDraft, readiness As ModernPosPostingReadiness)
            If state Is Nothing Then
                readiness.Blockers.Add("Bill state is not initialized.")
                Return
            End If

            If state.Session Is Nothing OrElse Not state.Session.IsShiftOpen Then
                readiness.Blockers.Add("No open POS shift.")
            End If

            If state.Lines Is Nothing OrElse state.Lines.Count = 0 Then
                readiness.Blockers.Add("No transaction lines are available.")
            End If

            If paymentDraft Is Nothing OrElse Not paymentDraft.IsPaymentDraftReady Then
                readiness.Blockers.Add("Payment draft is not ready.")
            End If

            Dim bill = If(paymentDraft Is Nothing, Nothing, paymentDraft.Bill)
            If bill Is Nothing Then
                readiness.Blockers.Add("Bill model is not available.")
                Return
            End If

            If bill.Bill Is Nothing Then
                readiness.Blockers.Add("Bill header is not available.")
            End If

            If bill.TranList Is Nothing OrElse bill.TranList.Count = 0 Then
                readiness.Blockers.Add("Bill transaction list is empty.")
            End If

            If bill.PaymentList Is Nothing OrElse bill.PaymentList.Count = 0 Then
                readiness.Blockers.Add("Payment list is empty.")
            End If

            ' A missing header or a NetAmt that fails conversion reads as 0 and so also triggers
            ' the zero-amount blocker below.
            Dim netAmount = ReadBillNetAmount(bill)
            Dim paidAmount = SumPaymentAmount(bill.PaymentList)
            If netAmount <= 0D Then
                readiness.Blockers.Add("Net bill amount must be greater than zero.")
            End If

            ' Equal or higher payment passes, so overpayment with change is allowed. For example,
            ' net 100 with paid 120 passes, while paid 99.99 blocks.
            If paidAmount < netAmount Then
                readiness.Blockers.Add("Payment amount is less than bill total.")
            End If

            ' Payment mode types are compared trimmed and case-insensitively, so " c " counts as
            ' cash. Nothing entries are ignored, and any other non-null type blocks the bill.
            If bill.PaymentList IsNot Nothing AndAlso bill.PaymentList.Any(Function(item) item IsNot Nothing AndAlso Not TextEquals(item.PAYMODETYPE, "C")) Then
                readiness.Blockers.Add("Only cash payment drafts are supported by the current Modern POS handoff.")
            End If

            ' A blank serial or exactly "0" means no serial. The comparison is untrimmed, so " 0"
            ' is treated as a serial and blocks.
            If bill.TranList IsNot Nothing AndAlso bill.TranList.Any(Function(item) item IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(item.Serial) AndAlso item.Serial <> "0") Then
                readiness.Blockers.Add("Serial item posting requires legacy serial/customer validation before Modern POS posting can be enabled.")
            End If

            ' A line counts as promoted either by its flag or by any non-blank promotion document
            ' reference.
            If state.Lines IsNot Nothing AndAlso state.Lines.Any(Function(item) item IsNot Nothing AndAlso (item.IsPromoted OrElse Not String.IsNullOrWhiteSpace(item.PromotionDocRef))) Then
                readiness.Blockers.Add("Promoted bills require the Modern POS promotion posting adapter before live posting can be enabled.")
            End If
        End Sub

        ''' <summary>
        ''' Builds the processor context with every customer, sales-rep and terms prompt turned off
        ''' and all screen and print callbacks as empty actions, so nothing is shown or printed
        ''' through it. The price list name is simply the code.
        ''' </summary>
        Private Function BuildContext(state As ModernPosBillState, bill As LanriDex.BillMasterModel, readiness As ModernPosPostingReadiness) As BillPaymentProcessor.Context
            If state Is Nothing OrElse bill Is Nothing Then
                Return Nothing
            End If

            Dim orderMode = ResolveOrderMode(state, readiness)
            Dim priceList As New BillPaymentProcessor.Price_List() With {
                .Code = readiness.PriceListCode,
                .Name = readiness.PriceListCode
            }

            Return New BillPaymentProcessor.Context() With {
                .CurrentBill = bill,
                .CurrentOrderMode = orderMode,
                .Selected_Price_List = priceList,
                .shift_id = readiness.ShiftId,
                .shift_date = readiness.ShiftDateText,
                .Ask_Customer_Details = False,
                .Ask_Sales_Repr = False,
                .Ask_Terms_Condition = False,
                .advacne_customer_code = If(state.Session Is Nothing, "", state.Session.CustomerCode),
                .advacne_customer_name = If(state.Session Is Nothing, "", state.Session.CustomerName),
                .serial_customer_code = "",
                .Auto_Customer_Discount_Perc = 0D,
                .Promotion_Query = "",
                .Maintainance_doc_ref = "",
                .user_name = If(String.IsNullOrWhiteSpace(readiness.UserName), SafeCodeUserName(), readiness.UserName),
                .selectedConnectionDetails = readiness.ConnectionDetails,
                .DisplayPaymentScreen = False,
                .FocusBarcode = Sub()
                                End Sub,
                .LoadTranListToGrid = Sub()
                                      End Sub,
                .Update_Total_Info = Sub()
                                     End Sub,
                .Clear_New_Bill = Sub()
                                  End Sub,
                .PrintBill = Sub(postedBill, copies)
                             End Sub,
                .Show_Balance_Form = Sub(postedBill)
                                     End Sub,
                .PrintToPole = Sub(title, caption, amount, currency)
                               End Sub,
                .Get_Selected_Customer_info = Function(customerId)
                                                  ' Customer lookups through this context always yield
                                                  ' Nothing.
                                                  Return Nothing
                                              End Function,
                .Set_Terms_And_Condition = Function()
                                               ' The terms check always reports True.
                                               Return True
                                           End Function,
                .NetBillGetter = Function() CDbl(readiness.NetAmount)
            }
        End Function

        ''' <summary>
        ''' The cache is only queried for a positive order mode id. A lookup exception is swallowed
        ''' and handled exactly like a miss.
        ''' </summary>
        Private Shared Function ResolveOrderMode(state As ModernPosBillState, readiness As ModernPosPostingReadiness) As LanriDex.OrderModeModel
            Dim orderMode As LanriDex.OrderModeModel = Nothing

            Try
                If state IsNot Nothing AndAlso state.Session IsNot Nothing AndAlso state.Session.OrderModeId > 0 Then
                    orderMode = LanriDex.LanriDex.FindOrderModeByCode(state.Session.OrderModeId)
                End If
            Catch
            End Try

            If orderMode Is Nothing Then
                ' The fallback is a warning, not a blocker. With no session it is id 0 named
                ' "Retail"; otherwise it takes the session's id and name for both languages.
                readiness.Warnings.Add("Order mode was not found in cache; using Modern POS session fallback.")
                orderMode = New LanriDex.OrderModeModel() With {
                    .orderModeID = If(state Is Nothing OrElse state.Session Is Nothing, 0, state.Session.OrderModeId),
                    .orderModeEnName = If(state Is Nothing OrElse state.Session Is Nothing, "Retail", state.Session.OrderModeName),
                    .orderModeArName = If(state Is Nothing OrElse state.Session Is Nothing, "Retail", state.Session.OrderModeName),
                    .priceListCode = readiness.PriceListCode,
                    .countPaidReceipt = 1,
                    .countHoldReceipt = 0,
                    .vatInclude = -1
                }
            End If

            ' A mode found in the cache but carrying a blank price list code gets the readiness
            ' code assigned onto that returned object.
            If String.IsNullOrWhiteSpace(orderMode.priceListCode) Then
                orderMode.priceListCode = readiness.PriceListCode
            End If

            Return orderMode
        End Function

        ''' <summary>
        ''' Converts a resolver exception into a warning and Nothing, which BuildPostingReadiness
        ''' then reports as a blocker.
        ''' </summary>
        Private Function SafeResolveConnection(readiness As ModernPosPostingReadiness) As GreenTechConnections.GreenTechConnection
            Try
                Return resolveConnection()
            Catch ex As Exception
                readiness.Warnings.Add("Connection resolver failed: " & ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' A throwing switch counts as disabled, and the reason is recorded as a warning.
        ''' </summary>
        Private Function SafeIsPostingEnabled(readiness As ModernPosPostingReadiness) As Boolean
            Try
                Return isPostingEnabled()
            Catch ex As Exception
                readiness.Warnings.Add("Posting enablement resolver failed: " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A missing bill or header, or a NetAmt that cannot convert, all yield 0.
        ''' </summary>
        Private Shared Function ReadBillNetAmount(bill As LanriDex.BillMasterModel) As Decimal
            Try
                If bill Is Nothing OrElse bill.Bill Is Nothing Then Return 0D
                Return CDec(bill.Bill.NetAmt)
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Adds each payment's PaymentGiven. If converting that value throws, LcAmt is used for
        ''' that entry instead. Nothing entries are skipped and a Nothing list gives 0; entries of
        ''' 30 and 20 give 50.
        ''' </summary>
        Private Shared Function SumPaymentAmount(payments As List(Of LanriDex.PaymentDetail)) As Decimal
            If payments Is Nothing Then Return 0D

            Dim total As Decimal = 0D
            For Each item As LanriDex.PaymentDetail In payments
                If item Is Nothing Then Continue For
                Try
                    total += CDec(item.PaymentGiven)
                Catch
                    total += CDec(item.LcAmt)
                End Try
            Next

            Return total
        End Function

        ''' <summary>
        ''' Produces three messages: ready and enabled, ready but locked, or the joined blockers.
        ''' Amounts use "N2" under the current culture, so 1234.5 shows as "1,234.50" under en-US.
        ''' </summary>
        Private Shared Function BuildReadinessMessage(readiness As ModernPosPostingReadiness) As String
            If readiness Is Nothing Then Return "Posting handoff readiness was not created."
            If readiness.CanSubmit AndAlso readiness.PostingEnabled Then
                Return "Posting handoff ready for guarded submit. Net " & readiness.NetAmount.ToString("N2") & ", paid " & readiness.PaidAmount.ToString("N2") & "."
            End If
            If readiness.CanSubmit Then
                Return "Posting handoff ready and locked for UAT. Net " & readiness.NetAmount.ToString("N2") & ", paid " & readiness.PaidAmount.ToString("N2") & "."
            End If
            Return "Posting handoff blocked: " & String.Join("; ", readiness.Blockers.ToArray()) & "."
        End Function

        ''' <summary>
        ''' An empty string means nothing blocks. Blockers take precedence over the locked reason,
        ''' matching the order in SubmitIfEnabled.
        ''' </summary>
        Private Shared Function BuildPostingBlockedReason(readiness As ModernPosPostingReadiness) As String
            If readiness Is Nothing Then Return "Posting readiness is unavailable."
            If Not readiness.CanSubmit Then Return "Posting context has blockers and submit is locked."
            If readiness.PostingEnabled Then Return ""
            Return "Posting context is ready, but submit is locked until Modern POS UAT approval."
        End Function

        Private Shared Function NormalizeSubmitMode(submitMode As String) As String
            If String.IsNullOrWhiteSpace(submitMode) Then Return "P"
            Return submitMode.Trim.ToUpperInvariant()
        End Function

        ''' <summary>
        ''' Precedence is the given code trimmed, then the trimmed Code default, then the literal
        ''' "RTL". Reading the default is wrapped, so a failure there also lands on "RTL".
        ''' </summary>
        Private Shared Function SafePriceListCode(priceListCode As String) As String
            If Not String.IsNullOrWhiteSpace(priceListCode) Then Return priceListCode.Trim()

            Try
                If Not String.IsNullOrWhiteSpace(Code.Default_Price_List_code) Then
                    Return Code.Default_Price_List_code.Trim()
                End If
            Catch
            End Try

            Return "RTL"
        End Function

        Private Shared Function SafeCodeUserName() As String
            Try
                Return If(Code.user_name, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Uses the trimmed readiness value when non-blank, otherwise the shared Code value with
        ''' Nothing as "". Any exception reading it gives "". SafeUserId and SafePosId follow the
        ''' same pattern.
        ''' </summary>
        Private Shared Function SafeBranchCode(readiness As ModernPosPostingReadiness) As String
            If readiness IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(readiness.BranchCode) Then
                Return readiness.BranchCode.Trim()
            End If

            Try
                Return If(Code.Branch_Code, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeUserId(readiness As ModernPosPostingReadiness) As String
            If readiness IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(readiness.UserId) Then
                Return readiness.UserId.Trim()
            End If

            Try
                Return If(Code.usr_id, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafePosId(readiness As ModernPosPostingReadiness) As String
            If readiness IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(readiness.PosId) Then
                Return readiness.PosId.Trim()
            End If

            Try
                Return If(Code.pos_id, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Shares the Code.user_name fallback with the context's user_name, so both agree when the
        ''' session has no user name.
        ''' </summary>
        Private Shared Function SafeUserName(readiness As ModernPosPostingReadiness) As String
            If readiness IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(readiness.UserName) Then
                Return readiness.UserName.Trim()
            End If

            Return SafeCodeUserName()
        End Function

        ''' <summary>
        ''' Exceptions and Nothing both produce "", so the submit call always receives a string.
        ''' </summary>
        Private Shared Function SafeDefaultLocationCode() As String
            Try
                Return If(Code.Default_Location_Code, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Same pattern as the location code: Nothing or an exception gives "".
        ''' </summary>
        Private Shared Function SafeDefaultCurrencyCode() As String
            Try
                Return If(Code.Default_Currency_Code, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Nothing, or a value whose conversion throws, becomes ""; otherwise the string form is
        ''' trimmed.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then Return ""
            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Nothing is treated as "", and both sides are trimmed and compared ordinally ignoring
        ''' case, so TextEquals(Nothing, " ") is True.
        ''' </summary>
        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
