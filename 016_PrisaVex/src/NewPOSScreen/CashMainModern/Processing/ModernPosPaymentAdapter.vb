' Builds a single cash payment line for a POS bill and returns it in a draft result without
' posting anything. PrepareCashPaymentDraft first recalculates totals through the
' ModernPosTotalsService and validates the bill and the collected amount. It then fills any
' missing bill collections, picks a cash method from Code.paymentMethods and works out change from
' rounded amounts. The payment replaces whatever was in the bill's PaymentList, and the draft
' refers to that same list. The Safe helpers turn unreadable global settings into fixed fallbacks.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosPaymentAdapter
        ''' <summary>
        ''' Never Nothing after construction, because the second constructor substitutes a new
        ''' instance for a Nothing argument.
        ''' </summary>
        Private ReadOnly totalsService As ModernPosTotalsService

        Public Sub New()
            Me.New(New ModernPosTotalsService())
        End Sub

        Public Sub New(totalsService As ModernPosTotalsService)
            Me.totalsService = If(totalsService, New ModernPosTotalsService())
        End Sub

        Public Function PrepareCashPaymentDraft(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult
            If state IsNot Nothing Then
                ' Totals are recalculated before validation so the net-amount checks use the
                ' current lines. A null state skips this step and is then rejected by validation.
                totalsService.Recalculate(state)
            End If

            Dim validation = ValidateBillForPayment(state, collectedAmount)
            If Not validation.Success Then
                Return validation
            End If

            ' Runs only after validation, so state is non-null here. It guarantees that Bill.Bill
            ' and PaymentList exist before they are read and cleared below.
            EnsureBillCollections(state)

            Dim payable = ModernPosTotalsService.RoundCurrency(state.Totals.NetAmount)
            Dim collected = ModernPosTotalsService.RoundCurrency(collectedAmount)
            ' Worked case: payable 100.00 with collected 150.00 gives change 50.00, while
            ' collected 100.00 gives change 0. Math.Max keeps change from going negative.
            Dim change = ModernPosTotalsService.RoundCurrency(Math.Max(0D, collected - payable))
            ' When there is change, the amount recorded as given is the payable total (100.00 in
            ' the example above). Without change it is the collected amount, which validation has
            ' already required to be at least the net total.
            Dim paymentGiven = If(change > 0D, payable, collected)
            Dim cashMethod = ResolveCashPaymentMethod()
            ' When no cash method is found, the currency falls back to the default currency code,
            ' the name to "Cash", the rate to 1 and the type to "C". A method rate of zero or less
            ' is also replaced by 1.
            Dim currencyCode = If(cashMethod Is Nothing, SafeDefaultCurrencyCode(), SafeText(cashMethod.Code))
            Dim paymentName = If(cashMethod Is Nothing, "Cash", SafeText(cashMethod.Name))
            Dim paymentRate = If(cashMethod IsNot Nothing AndAlso cashMethod.Rate > 0D, cashMethod.Rate, 1D)
            Dim paymentType = If(cashMethod Is Nothing OrElse String.IsNullOrWhiteSpace(cashMethod.TranType), "C", SafeText(cashMethod.TranType))
            Dim accountRef = If(cashMethod Is Nothing, "", SafeText(cashMethod.AccRef))
            ' Validation has already required a session, so this replacement only guards the PosId
            ' read below.
            Dim session = If(state.Session, New ModernPosSessionContext())

            Dim billNo = If(state.Bill IsNot Nothing AndAlso state.Bill.Bill IsNot Nothing, [Convert].ToString(state.Bill.Bill.BillNo), "")
            ' FcAmt and LcAmt both carry the full collected amount with no rate conversion, and
            ' OtherBalance carries the change. posID falls back to Code.pos_id when the session
            ' has no PosId.
            Dim payment As New PaymentDetail() With {
                .PaymentName = paymentName,
                .FcAmt = [Convert].ToDouble(collected),
                .LcAmt = [Convert].ToDouble(collected),
                .PayMode = currencyCode,
                .BillNo = billNo,
                .CardNo = "",
                .PayType = paymentType,
                .CustomerName = "",
                .Rate = [Convert].ToDouble(paymentRate),
                .OtherBalance = [Convert].ToDouble(change),
                .PAYMODETYPE = "C",
                .AccRef = accountRef,
                .PaymentGiven = [Convert].ToDouble(paymentGiven),
                .posID = If(String.IsNullOrWhiteSpace(session.PosId), SafeCodePosId(), session.PosId)
            }

            ' Clearing first keeps exactly one payment on the bill, so calling this method again
            ' replaces the earlier draft payment instead of adding a second one.
            state.Bill.PaymentList.Clear()
            state.Bill.PaymentList.Add(payment)

            ' The draft holds the same PaymentList reference as the bill and reports a zero
            ' balance. It also sets PostingEnabled to False with a fixed blocked reason.
            Dim draft As New ModernPosPaymentDraft() With {
                .Bill = state.Bill,
                .PaymentList = state.Bill.PaymentList,
                .CollectedAmount = collected,
                .PayableAmount = payable,
                .PaymentGivenAmount = paymentGiven,
                .ChangeAmount = change,
                .BalanceAmount = 0D,
                .CurrencyCode = currencyCode,
                .PaymentName = paymentName,
                .PaymentModeType = "C",
                .PaymentType = paymentType,
                .PaymentRate = paymentRate,
                .IsPaymentDraftReady = True,
                .PostingEnabled = False,
                .PostingBlockedReason = "Posting is intentionally locked until the Modern POS legacy posting handoff is validated."
            }

            Return ModernPosOperationResult.Ok(BuildDraftMessage(draft), draft, True)
        End Function

        ''' <summary>
        ''' Checks run in order and return the first failure: missing state, missing or closed
        ''' shift, no lines, non-positive net total, non-positive collected amount, then collected
        ''' below the net total. For example, net 80.00 with collected 79.99 fails only on the last
        ''' check. Success carries no message or data.
        ''' </summary>
        Private Shared Function ValidateBillForPayment(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult
            If state Is Nothing Then
                Return ModernPosOperationResult.Fail("Bill state is not initialized.", True)
            End If

            If state.Session Is Nothing OrElse Not state.Session.IsShiftOpen Then
                Return ModernPosOperationResult.Fail("No open POS shift. Payment is blocked.", True)
            End If

            If state.Lines Is Nothing OrElse state.Lines.Count = 0 Then
                Return ModernPosOperationResult.Fail("Add at least one item before payment.", True)
            End If

            If state.Totals Is Nothing OrElse state.Totals.NetAmount <= 0D Then
                Return ModernPosOperationResult.Fail("Bill total must be greater than zero before payment.", True)
            End If

            If collectedAmount <= 0D Then
                Return ModernPosOperationResult.Fail("Collected amount must be greater than zero.", True)
            End If

            If collectedAmount < state.Totals.NetAmount Then
                Return ModernPosOperationResult.Fail("Collected amount is less than the bill total.", True)
            End If

            Return ModernPosOperationResult.Ok("", Nothing, True)
        End Function

        ''' <summary>
        ''' Replaces each Nothing member of the bill with a new empty object or list so later code
        ''' can use it without null checks. Members that already exist are left untouched.
        ''' </summary>
        Private Shared Sub EnsureBillCollections(state As ModernPosBillState)
            If state.Bill Is Nothing Then
                state.Bill = New BillMasterModel()
            End If

            If state.Bill.Bill Is Nothing Then
                state.Bill.Bill = New BillInfo()
            End If

            If state.Bill.Customer Is Nothing Then
                state.Bill.Customer = New CustomerMaster()
            End If

            If state.Bill.TranList Is Nothing Then
                state.Bill.TranList = New List(Of BillTransaction)()
            End If

            If state.Bill.PackageList Is Nothing Then
                state.Bill.PackageList = New List(Of PackageItem)()
            End If

            If state.Bill.KidsList Is Nothing Then
                state.Bill.KidsList = New List(Of KidsTransaction)()
            End If

            If state.Bill.LeasingList Is Nothing Then
                state.Bill.LeasingList = New List(Of LeasingTransaction)()
            End If

            If state.Bill.PaymentList Is Nothing Then
                state.Bill.PaymentList = New List(Of PaymentDetail)()
            End If

            If state.Bill.KitchenPrinters Is Nothing Then
                state.Bill.KitchenPrinters = New List(Of KitchenPrinterItem)()
            End If

            If state.Bill.VoidTrans Is Nothing Then
                state.Bill.VoidTrans = New List(Of BillTransaction)()
            End If
        End Sub

        ''' <summary>
        ''' Picks a method in this order: type "C" with a code matching the default currency, then
        ''' any type "C", then any code matching the default currency, then the first non-null
        ''' entry. Comparisons ignore case and surrounding spaces. An empty list or any exception
        ''' returns Nothing, which the caller treats as plain cash defaults.
        ''' </summary>
        Private Shared Function ResolveCashPaymentMethod() As PaymentMethodInfo
            Try
                If Code.paymentMethods Is Nothing OrElse Code.paymentMethods.Count = 0 Then
                    Return Nothing
                End If

                Dim methods = Code.paymentMethods.Where(Function(item) item IsNot Nothing).ToList()
                If methods.Count = 0 Then
                    Return Nothing
                End If

                Dim defaultCurrency = SafeDefaultCurrencyCode()
                Dim preferredCash = methods.FirstOrDefault(Function(item) TextEquals(item.TranType, "C") AndAlso TextEquals(item.Code, defaultCurrency))
                If preferredCash IsNot Nothing Then
                    Return preferredCash
                End If

                Dim anyCash = methods.FirstOrDefault(Function(item) TextEquals(item.TranType, "C"))
                If anyCash IsNot Nothing Then
                    Return anyCash
                End If

                Dim currencyMatch = methods.FirstOrDefault(Function(item) TextEquals(item.Code, defaultCurrency))
                If currencyMatch IsNot Nothing Then
                    Return currencyMatch
                End If

                Return methods(0)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Example: name "Cash", code "X", collected 150 and change 50 at two decimals give
        ''' "Payment draft ready: Cash X 150.00 | Change X 50.00. Posting locked for UAT." when the
        ''' culture uses "." as the decimal separator.
        ''' </summary>
        Private Shared Function BuildDraftMessage(draft As ModernPosPaymentDraft) As String
            Dim message = "Payment draft ready: " & draft.PaymentName & " " & FormatAmount(draft.CollectedAmount, draft.CurrencyCode)

            If draft.ChangeAmount > 0D Then
                message = message & " | Change " & FormatAmount(draft.ChangeAmount, draft.CurrencyCode)
            End If

            message &= ". Posting locked for UAT."
            Return message
        End Function

        Private Shared Function FormatAmount(value As Decimal, currencyCode As String) As String
            Dim prefix = If(String.IsNullOrWhiteSpace(currencyCode), "", currencyCode & " ")
            ' The "N" format applies the current culture's separators, with the number of decimals
            ' taken from SafeCurrencyDecimals.
            Return prefix & value.ToString("N" & SafeCurrencyDecimals().ToString())
        End Function

        ''' <summary>
        ''' Clamps the configured decimals to the range 0 to 6, so 8 becomes 6 and -1 becomes 0. If
        ''' reading the setting throws, 2 is used.
        ''' </summary>
        Private Shared Function SafeCurrencyDecimals() As Integer
            Try
                Return Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
            Catch
                Return 2
            End Try
        End Function

        ''' <summary>
        ''' A blank or unreadable default currency code falls back to the fixed code "SAR".
        ''' </summary>
        Private Shared Function SafeDefaultCurrencyCode() As String
            Try
                If Not String.IsNullOrWhiteSpace(Code.Default_Currency_Code) Then
                    Return Code.Default_Currency_Code.Trim()
                End If
            Catch
            End Try

            Return "SAR"
        End Function

        Private Shared Function SafeCodePosId() As String
            Try
                Return If(Code.pos_id, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Converts any value to trimmed text, and Nothing or a failed conversion gives an empty
        ''' string.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then
                Return ""
            End If

            Try
                Return [Convert].ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Nothing is treated as empty text, so TextEquals(Nothing, " ") returns True.
        ''' </summary>
        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
