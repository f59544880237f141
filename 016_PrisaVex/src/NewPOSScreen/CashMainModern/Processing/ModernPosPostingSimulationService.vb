' Runs a dry-run validation of a prepared posting readiness without writing anything, and turns it
' into a report of named checks with expected and actual text. Simulate fills the report's
' headline amounts from readiness, then runs the readiness, bill, context and no-write boundary
' checks in that order. Each check goes through AddCheck, which records it and files a failed
' check's message under Blockers or Warnings according to its severity. Later groups overwrite
' some headline figures with values read from the bill, so the order matters. Finish decides pass
' or fail only from whether any blocker was recorded, so warnings never fail the simulation.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosPostingSimulationService
    Implements IModernPosPostingSimulationService

    ''' <summary>
    ''' AddCheck compares these severity strings case-insensitively. Any severity other than
    ''' Warning, including an unknown one, is treated as a blocker.
    ''' </summary>
    Private Const RequiredSeverity As String = "Required"
    Private Const WarningSeverity As String = "Warning"
    ''' <summary>
    ''' Money comparisons allow a difference of up to this amount, both in AmountEquals and in the
    ''' two payment coverage checks.
    ''' </summary>
    Private Const Tolerance As Decimal = 0.01D

    ''' <summary>
    ''' Returns a result whose Success equals report.Passed and whose Data is always the report.
    ''' This holds even when readiness is null and only the single "Readiness exists" blocker is
    ''' recorded.
    ''' </summary>
    Public Function Simulate(readiness As ModernPosPostingReadiness) As ModernPosOperationResult Implements IModernPosPostingSimulationService.Simulate
        Dim report As New ModernPosPostingSimulationReport() With {
            .Readiness = readiness
        }
        If readiness Is Nothing Then
            AddCheck(report, "Readiness exists", "prepared readiness", "missing", False, RequiredSeverity, "Posting readiness has not been prepared.")
            Return Finish(report)
        End If

        report.PostingEnabled = readiness.PostingEnabled
        report.PostingBlockedReason = readiness.PostingBlockedReason
        ' These starting values are provisional. AddBillChecks replaces ModernNetAmount with the
        ' bill header net, and AddPaymentChecks replaces PaymentGivenTotal whenever a payment list
        ' exists.
        report.ModernNetAmount = RoundCurrency(readiness.NetAmount)
        report.PaymentGivenTotal = RoundCurrency(readiness.PaidAmount)
        report.ChangeAmount = RoundCurrency(readiness.ChangeAmount)

        AddReadinessChecks(report, readiness)
        AddBillChecks(report, readiness)
        AddContextChecks(report, readiness)
        AddNoWriteBoundaryChecks(report, readiness)
        Return Finish(report)
    End Function

    Private Shared Sub AddReadinessChecks(report As ModernPosPostingSimulationReport, readiness As ModernPosPostingReadiness)
        ' A null Blockers list fails this check, even though JoinMessages shows "none" as the
        ' actual value.
        AddCheck(report, "Readiness blockers", "none", JoinMessages(readiness.Blockers), readiness.Blockers IsNot Nothing AndAlso readiness.Blockers.Count = 0, RequiredSeverity, "Readiness contains blocking issues.")
        AddCheck(report, "Payment draft", "ready draft", If(readiness.PaymentDraft Is Nothing, "missing", "available"), readiness.PaymentDraft IsNot Nothing AndAlso readiness.PaymentDraft.IsPaymentDraftReady, RequiredSeverity, "Payment draft is not ready.")
        AddCheck(report, "Submit mode", "P", SafeText(readiness.SubmitMode), TextEquals(readiness.SubmitMode, "P"), RequiredSeverity, "Only paid-bill submit mode is allowed in this simulation.")

        ' Readiness warnings are copied in without going through AddCheck, so they appear in
        ' Warnings with no matching check entry.
        If readiness.Warnings IsNot Nothing Then
            For Each warning As String In readiness.Warnings
                AddUnique(report.Warnings, warning)
            Next
        End If
    End Sub

    Private Shared Sub AddBillChecks(report As ModernPosPostingSimulationReport, readiness As ModernPosPostingReadiness)
        ' The bill is taken from the payment draft. If either is missing, only the "Bill model"
        ' blocker is added and the transaction and payment checks are skipped.
        Dim bill As LanriDex.BillMasterModel = If(readiness.PaymentDraft Is Nothing, Nothing, readiness.PaymentDraft.Bill)
        AddCheck(report, "Bill model", "available", If(bill Is Nothing, "missing", "available"), bill IsNot Nothing, RequiredSeverity, "Bill model is missing.")
        If bill Is Nothing Then Return

        AddCheck(report, "Bill header", "available", If(bill.Bill Is Nothing, "missing", "available"), bill.Bill IsNot Nothing, RequiredSeverity, "Bill header is missing.")
        ' Transaction checks must run before the header block below. That block reads LineNetTotal
        ' from them and overwrites the line-summed VatTotal with the header VAT.
        AddTransactionChecks(report, bill)
        AddPaymentChecks(report, bill, readiness)

        If bill.Bill IsNot Nothing Then
            Dim netAmount As Decimal = RoundCurrency(ReadDecimal(bill.Bill.NetAmt))
            Dim vatAmount As Decimal = RoundCurrency(ReadDecimal(bill.Bill.VatAmt))
            report.ModernNetAmount = netAmount
            report.VatTotal = vatAmount
            ' The header net is compared with the readiness net within the tolerance: 100.00
            ' against 100.01 passes, and 100.02 adds a blocker.
            AddCheck(report, "Readiness net amount", netAmount.ToString("N2"), readiness.NetAmount.ToString("N2"), AmountEquals(netAmount, readiness.NetAmount), RequiredSeverity, "Readiness net amount does not match bill header.")
            AddCheck(report, "Bill net amount", "greater than zero", netAmount.ToString("N2"), netAmount > 0D, RequiredSeverity, "Bill net amount must be greater than zero.")
            ' ShiftId is read as a number, so a missing or non-numeric value reads as 0 and fails.
            AddCheck(report, "Bill shift", "open shift id", SafeText(bill.Bill.ShiftId), ReadDecimal(bill.Bill.ShiftId) > 0D, RequiredSeverity, "Bill shift id is missing.")
            AddCheck(report, "Bill POS", "POS id", SafeText(bill.Bill.PosId), Not String.IsNullOrWhiteSpace(SafeText(bill.Bill.PosId)), RequiredSeverity, "Bill POS id is missing.")
            ' Branch code is the only header check at warning severity, so an empty branch does
            ' not block.
            AddCheck(report, "Bill branch", "branch code", SafeText(bill.Bill.branchCode), Not String.IsNullOrWhiteSpace(SafeText(bill.Bill.branchCode)), WarningSeverity, "Bill branch code is empty.")

            ' Recorded only when lines exist and their summed net differs from the header net by
            ' more than the tolerance, and only as a warning. For example, lines totalling 105.00
            ' against a 100.00 header add a warning but no blocker.
            If report.TransactionCount > 0 AndAlso Not AmountEquals(report.LineNetTotal, netAmount) Then
                AddCheck(report, "Line net total", "matches bill net or bill discount explains difference", report.LineNetTotal.ToString("N2") & " vs " & netAmount.ToString("N2"), False, WarningSeverity, "Line net total differs from bill net; verify bill discount or rounding during UAT.")
            End If
        End If
    End Sub

    Private Shared Sub AddTransactionChecks(report As ModernPosPostingSimulationReport, bill As LanriDex.BillMasterModel)
        Dim transactions As List(Of LanriDex.BillTransaction) = bill.TranList
        ' A null list counts as zero lines and still records the failing "Transaction list" check
        ' before returning.
        report.TransactionCount = If(transactions Is Nothing, 0, transactions.Count)
        AddCheck(report, "Transaction list", "one or more lines", report.TransactionCount.ToString(), report.TransactionCount > 0, RequiredSeverity, "Bill transaction list is empty.")
        If transactions Is Nothing Then Return

        Dim netTotal As Decimal = 0D
        Dim vatTotal As Decimal = 0D
        For Each transaction As LanriDex.BillTransaction In transactions
            ' Null entries still count in TransactionCount, but they add nothing to the totals and
            ' produce no line checks.
            If transaction Is Nothing Then Continue For
            netTotal += ReadDecimal(transaction.NetPrice)
            vatTotal += ReadDecimal(transaction.VatAmt)
            ' Check names and messages include the line SN, so each line's failures are separate
            ' blockers. Lines that share an SN and have the same fault collapse into one message,
            ' because AddUnique removes duplicates.
            Dim lineName As String = "Line " & SafeText(transaction.SN)
            AddCheck(report, lineName & " item", "item code", SafeText(transaction.ItemCode), Not String.IsNullOrWhiteSpace(SafeText(transaction.ItemCode)), RequiredSeverity, lineName & " item code is missing.")
            AddCheck(report, lineName & " quantity", "greater than zero", ReadDecimal(transaction.Qty).ToString("N2"), ReadDecimal(transaction.Qty) > 0D, RequiredSeverity, lineName & " quantity is invalid.")
            AddCheck(report, lineName & " unit price", "zero or more", ReadDecimal(transaction.UnitPrice).ToString("N2"), ReadDecimal(transaction.UnitPrice) >= 0D, RequiredSeverity, lineName & " unit price is invalid.")
            AddCheck(report, lineName & " net", "zero or more", ReadDecimal(transaction.NetPrice).ToString("N2"), ReadDecimal(transaction.NetPrice) >= 0D, RequiredSeverity, lineName & " net amount is invalid.")
            AddCheck(report, lineName & " transaction type", "SA", SafeText(transaction.TranType), TextEquals(transaction.TranType, "SA"), RequiredSeverity, lineName & " transaction type is not a sale.")
            AddCheck(report, lineName & " barcode", "barcode", SafeText(transaction.Barcode), Not String.IsNullOrWhiteSpace(SafeText(transaction.Barcode)), WarningSeverity, lineName & " barcode is empty.")
        Next

        ' Totals are rounded once, after summing, not per line.
        report.LineNetTotal = RoundCurrency(netTotal)
        report.VatTotal = RoundCurrency(vatTotal)
    End Sub

    Private Shared Sub AddPaymentChecks(report As ModernPosPostingSimulationReport, bill As LanriDex.BillMasterModel, readiness As ModernPosPostingReadiness)
        Dim payments As List(Of LanriDex.PaymentDetail) = bill.PaymentList
        ' As with transactions, a null list records a failed count check and skips the per-payment
        ' checks and totals. PaymentGivenTotal then keeps the readiness paid amount set in
        ' Simulate.
        report.PaymentCount = If(payments Is Nothing, 0, payments.Count)
        AddCheck(report, "Payment list", "one or more payments", report.PaymentCount.ToString(), report.PaymentCount > 0, RequiredSeverity, "Payment list is empty.")
        If payments Is Nothing Then Return

        Dim paymentGivenTotal As Decimal = 0D
        Dim paymentLcTotal As Decimal = 0D
        For Each payment As LanriDex.PaymentDetail In payments
            If payment Is Nothing Then Continue For
            ' ReadPaymentGiven uses PaymentGiven when it is positive and falls back to LcAmt
            ' otherwise.
            paymentGivenTotal += ReadPaymentGiven(payment)
            paymentLcTotal += ReadDecimal(payment.LcAmt)
            ' Payment checks are named by PayMode, so two payments with the same mode and the same
            ' fault produce one deduplicated message.
            Dim paymentName As String = "Payment " & SafeText(payment.PayMode)
            AddCheck(report, paymentName & " mode", "pay mode", SafeText(payment.PayMode), Not String.IsNullOrWhiteSpace(SafeText(payment.PayMode)), RequiredSeverity, paymentName & " pay mode is missing.")
            AddCheck(report, paymentName & " type", "cash", SafeText(payment.PAYMODETYPE), TextEquals(payment.PAYMODETYPE, "C"), RequiredSeverity, paymentName & " is not a cash payment draft.")
            AddCheck(report, paymentName & " rate", "greater than zero", ReadDecimal(payment.Rate).ToString("N4"), ReadDecimal(payment.Rate) > 0D, RequiredSeverity, paymentName & " currency rate is invalid.")
            AddCheck(report, paymentName & " POS", "POS id", SafeText(payment.posID), Not String.IsNullOrWhiteSpace(SafeText(payment.posID)), WarningSeverity, paymentName & " POS id is empty.")
        Next

        report.PaymentGivenTotal = RoundCurrency(paymentGivenTotal)
        report.PaymentLcTotal = RoundCurrency(paymentLcTotal)
        ' Coverage allows the tolerance: with a net of 100.00, a given total of 99.99 passes
        ' (99.99 + 0.01 >= 100.00) and 99.98 is a blocker. The next check applies the same rule,
        ' requiring the summed LcAmt to cover the given total.
        AddCheck(report, "Payment coverage", readiness.NetAmount.ToString("N2"), report.PaymentGivenTotal.ToString("N2"), report.PaymentGivenTotal + Tolerance >= readiness.NetAmount, RequiredSeverity, "Payment amount is less than bill net.")
        AddCheck(report, "Collected amount", "covers payment given", report.PaymentLcTotal.ToString("N2") & " vs " & report.PaymentGivenTotal.ToString("N2"), report.PaymentLcTotal + Tolerance >= report.PaymentGivenTotal, RequiredSeverity, "Collected payment amount is less than payment given.")
    End Sub

    Private Shared Sub AddContextChecks(report As ModernPosPostingSimulationReport, readiness As ModernPosPostingReadiness)
        Dim context As BillPaymentProcessor.Context = readiness.Context
        AddCheck(report, "Posting context", "available", If(context Is Nothing, "missing", "available"), context IsNot Nothing, RequiredSeverity, "Posting context is missing.")
        ' The context checks stop after the missing-context blocker, because every later check
        ' reads members of context.
        If context Is Nothing Then Return

        Dim readinessBill As LanriDex.BillMasterModel = If(readiness.PaymentDraft Is Nothing, Nothing, readiness.PaymentDraft.Bill)
        ' Compares object identity, not content, so an equal but separately built bill still
        ' fails.
        AddCheck(report, "Context bill reference", "same prepared bill", If(ReferenceEquals(context.CurrentBill, readinessBill), "same", "different"), ReferenceEquals(context.CurrentBill, readinessBill), RequiredSeverity, "Context bill does not reference the prepared bill.")
        AddCheck(report, "Legacy payment dialog", "disabled", context.DisplayPaymentScreen.ToString(), Not context.DisplayPaymentScreen, RequiredSeverity, "Legacy payment dialog must stay disabled for Modern POS readiness.")
        AddCheck(report, "Connection details", "available", If(context.selectedConnectionDetails Is Nothing, "missing", "available"), context.selectedConnectionDetails IsNot Nothing, RequiredSeverity, "Database connection details are missing.")
        AddCheck(report, "Order mode", "available", If(context.CurrentOrderMode Is Nothing, "missing", "available"), context.CurrentOrderMode IsNot Nothing, RequiredSeverity, "Order mode is missing in posting context.")
        AddCheck(report, "Price list", "code", SafeText(context.Selected_Price_List.Code), Not String.IsNullOrWhiteSpace(SafeText(context.Selected_Price_List.Code)), RequiredSeverity, "Price list is missing in posting context.")
        AddCheck(report, "Context shift", "open shift id", context.shift_id.ToString(), context.shift_id > 0, RequiredSeverity, "Context shift id is missing.")
        AddCheck(report, "Context date", "sales date", SafeText(context.shift_date), Not String.IsNullOrWhiteSpace(SafeText(context.shift_date)), RequiredSeverity, "Context shift date is missing.")

        ' The context net comes from invoking NetBillGetter. A missing or throwing getter reads as
        ' 0, which fails the comparison unless the readiness net is also within the tolerance of
        ' 0.
        report.ContextNetAmount = RoundCurrency(ReadContextNet(context))
        AddCheck(report, "Context net getter", readiness.NetAmount.ToString("N2"), report.ContextNetAmount.ToString("N2"), AmountEquals(readiness.NetAmount, report.ContextNetAmount), RequiredSeverity, "Context net getter does not match readiness net.")
    End Sub

    ''' <summary>
    ''' Passing requires both the readiness and the draft posting flags to be False, so a readiness
    ''' with posting enabled can never pass this simulation. A null payment draft skips the draft
    ''' flag check, because its absence is already a blocker from AddReadinessChecks.
    ''' </summary>
    Private Shared Sub AddNoWriteBoundaryChecks(report As ModernPosPostingSimulationReport, readiness As ModernPosPostingReadiness)
        AddCheck(report, "Posting enabled flag", "False", readiness.PostingEnabled.ToString(), Not readiness.PostingEnabled, RequiredSeverity, "Posting must remain disabled in this UAT simulation slice.")
        If readiness.PaymentDraft IsNot Nothing Then
            AddCheck(report, "Draft posting flag", "False", readiness.PaymentDraft.PostingEnabled.ToString(), Not readiness.PaymentDraft.PostingEnabled, RequiredSeverity, "Payment draft posting flag must remain disabled.")
        End If
    End Sub

    ''' <summary>
    ''' Passed depends only on Blockers, so failed Warning-severity checks leave the simulation
    ''' passing.
    ''' </summary>
    Private Shared Function Finish(report As ModernPosPostingSimulationReport) As ModernPosOperationResult
        report.Passed = report.Blockers.Count = 0
        Return New ModernPosOperationResult() With {
            .Success = report.Passed,
            .Message = BuildMessage(report),
            .Data = report,
            .RequiresFocusBarcode = True
        }
    End Function

    ''' <summary>
    ''' The pass message reports the total number of checks run, passed or not, along with the final
    ''' net and paid figures.
    ''' </summary>
    Private Shared Function BuildMessage(report As ModernPosPostingSimulationReport) As String
        If report Is Nothing Then Return "Posting simulation was not created."
        If report.Passed Then
            Return "Posting simulation passed (no write): " & report.Checks.Count.ToString() & " checks, net " & report.ModernNetAmount.ToString("N2") & ", paid " & report.PaymentGivenTotal.ToString("N2") & ". Submit locked."
        End If

        ' Only the first two blockers are shown, in the order they were recorded, so blockers from
        ' readiness checks outrank those from later groups.
        Dim reason As String = String.Join("; ", report.Blockers.Take(2).ToArray())
        If String.IsNullOrWhiteSpace(reason) Then reason = "review simulation report"
        Return "Posting simulation blocked (no write): " & reason & "."
    End Function

    ''' <summary>
    ''' Every check is stored in Checks, whether it passed or not. Null text fields become empty
    ''' strings, and a null severity defaults to Required, so a failed check with no severity
    ''' blocks.
    ''' </summary>
    Private Shared Sub AddCheck(report As ModernPosPostingSimulationReport, name As String, expected As String, actual As String, passed As Boolean, severity As String, message As String)
        Dim check As New ModernPosPostingSimulationCheck() With {
            .Name = If(name, ""),
            .Expected = If(expected, ""),
            .Actual = If(actual, ""),
            .Passed = passed,
            .Severity = If(severity, RequiredSeverity),
            .Message = If(message, "")
        }
        report.Checks.Add(check)
        If passed Then Return
        ' Failed messages are deduplicated case-insensitively, so the same message from several
        ' checks counts once in Blockers or Warnings.
        If TextEquals(check.Severity, WarningSeverity) Then
            AddUnique(report.Warnings, check.Message)
        Else
            AddUnique(report.Blockers, check.Message)
        End If
    End Sub

    Private Shared Function ReadContextNet(context As BillPaymentProcessor.Context) As Decimal
        If context Is Nothing OrElse context.NetBillGetter Is Nothing Then Return 0D
        Try
            Return CDec(context.NetBillGetter.Invoke())
        Catch
            Return 0D
        End Try
    End Function

    Private Shared Function ReadPaymentGiven(payment As LanriDex.PaymentDetail) As Decimal
        If payment Is Nothing Then Return 0D
        Dim givenAmount As Decimal = ReadDecimal(payment.PaymentGiven)
        If givenAmount > 0D Then Return givenAmount
        Return ReadDecimal(payment.LcAmt)
    End Function

    ''' <summary>
    ''' CDec follows Visual Basic conversion rules, so numeric strings convert. Null or
    ''' non-convertible values become 0 instead of throwing.
    ''' </summary>
    Private Shared Function ReadDecimal(value As Object) As Decimal
        If value Is Nothing Then Return 0D
        Try
            Return CDec(value)
        Catch
            Return 0D
        End Try
    End Function

    Private Shared Function RoundCurrency(value As Decimal) As Decimal
        Return ModernPosTotalsService.RoundCurrency(value)
    End Function

    ''' <summary>
    ''' Both sides go through RoundCurrency before the difference is taken. A difference of exactly
    ''' the tolerance still counts as equal, e.g. 50.00 and 50.01.
    ''' </summary>
    Private Shared Function AmountEquals(left As Decimal, right As Decimal) As Boolean
        Return Math.Abs(RoundCurrency(left) - RoundCurrency(right)) <= Tolerance
    End Function

    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing Then Return ""
        Try
            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns "none" for a null or empty list. Blank entries are dropped, so a list containing
    ''' only blanks yields an empty string.
    ''' </summary>
    Private Shared Function JoinMessages(values As List(Of String)) As String
        If values Is Nothing OrElse values.Count = 0 Then Return "none"
        Return String.Join("; ", values.Where(Function(item) Not String.IsNullOrWhiteSpace(item)).ToArray())
    End Function

    Private Shared Sub AddUnique(values As List(Of String), value As String)
        ' Ignores null lists and blank values. Existing entries are matched with TextEquals, so
        ' "Payment list is empty." and " payment list is empty. " count as one.
        If values Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then Return
        If values.Any(Function(item) TextEquals(item, value)) Then Return
        values.Add(value)
    End Sub

    Private Shared Function TextEquals(left As String, right As String) As Boolean
        ' Null is treated as empty, and both sides are trimmed before an ordinal case-insensitive
        ' comparison, so Nothing equals "" and " p " equals "P".
        Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
    End Function
End Class
End Namespace
