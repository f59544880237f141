' Decides whether the current bill may take a bill discount or transaction-time promotions, and
' recomputes each row's gross, VAT, net, unit price and rounding amounts. Promotion header rows
' come from PromotionCacheService through GetPromotionHeaderSnapshot, and their doc_ref and
' promotion_mode columns are matched against each transaction's PromotionDocRef to label
' promotions and to find the ones that are not Sales_Price. RecalculateTransactionPromotions
' clears those non-Sales_Price discounts, lets cls_Promotion reapply promotions to CurrentBill,
' then runs UpdateRowValues on each main row before refreshing the grid and totals. Every method
' here that writes suppressTransactionValueEvents saves it first and restores it in a Finally
' block. UpdateRowValues also reads recalculatingTransactionPromotions to decide whether a
' VAT-included row keeps its stored net.
Imports System.ComponentModel
Imports BarcodeScanning
Imports LanriDex
Imports LanriDex.LanriDex
Imports GreenTechEventViewer
Imports GreenTechPrint
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports System.Linq
Imports LanriDex.BillMasterModel
Imports LanriDex.BillPaymentProcessor
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports MaxBootstrapWinFormsControls.ToastAlert
Imports MaxBootstrapWinFormsControls.MaxAlertHelpers
Imports GreenTechConnections.GreenTechConnections
Imports CustomerDisplay.shared.ExchangeModel
Imports CustomerDisplay.shared
Imports PrisaVex.shapes
Imports System.Web.Script.Serialization

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' The bill qualifies only if every main row has TranType "SA". Null rows, sub-transactions
    ''' (SubTranId &lt;&gt; 0) and complimentary rows are skipped, so a bill made only of such rows
    ''' still returns True. A missing or empty bill returns False.
    ''' </summary>
    Private Function IsTransactionPromotionEligible() As Boolean
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
            Return False
        End If

        For Each tran As BillTransaction In CurrentBill.TranList
            If tran Is Nothing OrElse tran.SubTranId <> 0 OrElse tran.IsComplimentary Then Continue For
            If Not String.Equals(mycon.IsNull(tran.TranType, "").ToString(), "SA", StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function GetPromotionHeaderSnapshot() As DataTable
        ' The price list comes from SelectedPriceListCode and falls back to
        ' Code.Default_Price_List_code when that is blank. The snapshot is keyed by this code
        ' together with the shift date.
        Dim priceListCode As String = If(SelectedPriceListCode, "").Trim()
        If priceListCode = "" Then
            priceListCode = If(Code.Default_Price_List_code, "").Trim()
        End If

        Dim shiftDate As Date = CurrentPromotionShiftDate()
        TracePosStartup("GetPromotionHeaderSnapshot", "BEGIN", "priceList=" & priceListCode & "; shiftDate=" & shiftDate.ToString("yyyy-MM-dd"))

        ' On a cache miss the cache is loaded for this key and read again. The result is Nothing
        ' if it is still missing or has no "header" table, so every caller must check for Nothing.
        Dim ds = PromotionCacheService.GetSnapshot(shiftDate, priceListCode)
        If ds Is Nothing Then
            TracePosStartup("GetPromotionHeaderSnapshot", "CACHE_MISS_LOAD_BEGIN", "priceList=" & priceListCode)
            Dim sw = Stopwatch.StartNew()
            PromotionCacheService.LoadFor(shiftDate, priceListCode)
            sw.Stop()
            TracePosStartup("GetPromotionHeaderSnapshot", "CACHE_MISS_LOAD_END", "elapsedMs=" & sw.ElapsedMilliseconds.ToString())
            ds = PromotionCacheService.GetSnapshot(shiftDate, priceListCode)
        End If

        If ds Is Nothing OrElse Not ds.Tables.Contains("header") Then
            TracePosStartup("GetPromotionHeaderSnapshot", "END", "headerRows=missing")
            Return Nothing
        End If

        TracePosStartup("GetPromotionHeaderSnapshot", "END", "headerRows=" & ds.Tables("header").Rows.Count.ToString())
        Return ds.Tables("header")
    End Function

    ''' <summary>
    ''' The first non-deleted header row whose doc_ref matches, ignoring case, decides the result:
    ''' True unless its mode is Sales_Price. A blank reference, a missing table or column, no match,
    ''' or an exception (which is logged) all give False.
    ''' </summary>
    Private Function IsNonSalesPromotionDocRef(promotionDocRef As String) As Boolean
        Dim refNo As String = If(promotionDocRef, "").Trim()
        If refNo = "" Then Return False

        Try
            Dim dt = GetPromotionHeaderSnapshot()
            If dt Is Nothing OrElse Not dt.Columns.Contains("doc_ref") OrElse Not dt.Columns.Contains("promotion_mode") Then Return False

            For Each dr As DataRow In dt.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For
                Dim docRef As String = mycon.IsNull(dr("doc_ref"), "").ToString()
                If Not String.Equals(docRef, refNo, StringComparison.OrdinalIgnoreCase) Then Continue For

                Dim promotionMode As String = mycon.IsNull(dr("promotion_mode"), "").ToString()
                Return Not String.Equals(promotionMode, "Sales_Price", StringComparison.OrdinalIgnoreCase)
            Next
        Catch ex As Exception
            GreenTechEvent.Message("IsNonSalesPromotionDocRef: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' A row counts as promoted if its Promoted flag is set or it has a non-blank PromotionDocRef.
    ''' Exceptions from either check are swallowed, so a failing property reads as not promoted.
    ''' </summary>
    Private Function IsPromotedTransaction(tran As BillTransaction) As Boolean
        If tran Is Nothing Then Return False

        Try
            If tran.Promoted Then Return True
        Catch
        End Try

        Try
            Return Not String.IsNullOrWhiteSpace(mycon.IsNull(tran.PromotionDocRef, "").ToString())
        Catch
            Return False
        End Try
    End Function

    Private Function BillHasPromotedTransactions() As Boolean
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return False

        For Each tran As BillTransaction In CurrentBill.TranList
            If tran IsNot Nothing AndAlso IsPromotedTransaction(tran) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns True as soon as one non-null row has TranType "SR", compared without regard to case.
    ''' </summary>
    Private Function BillHasSalesReturnTransactions() As Boolean
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return False

        For Each tran As BillTransaction In CurrentBill.TranList
            If tran Is Nothing Then Continue For
            If String.Equals(mycon.IsNull(tran.TranType, "").ToString(), "SR", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same scan as BillHasSalesReturnTransactions, but for TranType "V".
    ''' </summary>
    Private Function BillHasVoidTransactions() As Boolean
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return False

        For Each tran As BillTransaction In CurrentBill.TranList
            If tran Is Nothing Then Continue For
            If String.Equals(mycon.IsNull(tran.TranType, "").ToString(), "V", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' The returned text doubles as the lock flag: an empty string means unlocked. When several
    ''' conditions hold, returns win over voids, and voids win over promoted items, so only one
    ''' reason is shown.
    ''' </summary>
    Private Function GetBillDiscountLockReason() As String
        Dim hasReturns As Boolean = BillHasSalesReturnTransactions()
        Dim hasVoids As Boolean = BillHasVoidTransactions()
        Dim hasPromotedItems As Boolean = BillHasPromotedTransactions()

        ' Trace output is written only during startup or when some lock condition holds, which
        ' keeps the normal unlocked path quiet.
        If startupInProgress OrElse Not startupCompleted OrElse hasReturns OrElse hasVoids OrElse hasPromotedItems Then
            TracePosStartup("GetBillDiscountLockReason", "CHECK", BuildBillTraceState())
        End If

        If hasReturns Then
            Return "Bill discount is disabled for sales return transactions because returns must reverse the original invoice amounts."
        End If

        If hasVoids Then
            Return "Bill discount is disabled because voided transactions must keep their original amounts and discounts."
        End If

        If hasPromotedItems Then
            Return "Bill discount is disabled because this bill contains promoted item(s). Click the row Discount cell/info icon to view the promotion reason."
        End If

        Return String.Empty
    End Function

    Private Sub UpdateBillDiscountControlState()
        Try
            ' Calls from another thread are re-run on the UI thread through SafeInvoke. If the
            ' window handle is not created yet, the update runs on the calling thread.
            If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
                SafeInvoke(Sub() UpdateBillDiscountControlState(), "UpdateBillDiscountControlState.UI")
                Return
            End If

            If btn_bill_discount Is Nothing Then Return

            Dim watch = Stopwatch.StartNew()
            Dim lockReason As String = GetBillDiscountLockReason()
            Dim isLocked As Boolean = lockReason <> ""
            ' The button is enabled only when bill discount is switched on at system level and no
            ' lock reason exists. A lock changes the cursor, the accessible text, the tooltip and
            ' the border color together.
            Dim canApplyBillDiscount As Boolean = billDiscountSystemEnabled AndAlso Not isLocked

            btn_bill_discount.Enabled = canApplyBillDiscount
            btn_bill_discount.Cursor = If(canApplyBillDiscount, Cursors.Hand, Cursors.No)
            btn_bill_discount.AccessibleName = If(canApplyBillDiscount, "Bill discount", "Bill discount locked")
            btn_bill_discount.AccessibleDescription = If(isLocked, lockReason, "Apply bill discount")
            btn_bill_discount.FlatAppearance.BorderColor = If(isLocked, Color.FromArgb(245, 158, 11), Color.FromArgb(218, 226, 236))
            billDiscountToolTip.SetToolTip(btn_bill_discount, If(isLocked, lockReason, "Apply bill discount"))
            watch.Stop()

            ' Timing is traced only during startup or when the button is locked. Any exception is
            ' traced and logged as a warning, never shown to the user.
            If startupInProgress OrElse Not startupCompleted OrElse isLocked Then
                TracePosStartup("UpdateBillDiscountControlState", "END", "elapsedMs=" & watch.ElapsedMilliseconds.ToString() & "; isLocked=" & isLocked.ToString() & "; canApplyBillDiscount=" & canApplyBillDiscount.ToString() & "; reason=" & lockReason & "; " & BuildBillTraceState())
            End If
        Catch ex As Exception
            TracePosStartup("UpdateBillDiscountControlState", "ERROR", ex.GetType().Name & ": " & ex.Message)
            GreenTechEvent.Message("UpdateBillDiscountControlState: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try
    End Sub

    Private Sub ShowBillDiscountLockedMessage(reason As String)
        ' A blank reason is replaced with a generic message so the box never appears empty.
        If String.IsNullOrWhiteSpace(reason) Then
            reason = "Bill discount is disabled for the current bill."
        End If

        Code.MsgBox(reason, "Bill Discount Locked", Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
    End Sub

    Private Function GetPromotionModeDisplayName(promotionMode As String) As String
        Dim mode As String = If(promotionMode, "").Trim()
        If mode = "" Then Return "Promotion"

        ' Mode matching ignores case. Unknown modes are shown with underscores replaced by spaces,
        ' so "mix_match" becomes "mix match". A blank mode gives "Promotion".
        Select Case mode.ToLowerInvariant()
            Case "sales_price"
                Return "Sales price promotion"
            Case "qty"
                Return "Quantity promotion"
            Case "amount_discount_percentage"
                Return "Amount discount percentage promotion"
            Case "item_qty_points"
                Return "Item quantity loyalty points promotion"
            Case Else
                Return mode.Replace("_", " ")
        End Select
    End Function

    ''' <summary>
    ''' Looks up the row's PromotionDocRef in the header snapshot and turns the first matching row's
    ''' mode into a display name. A missing reference, table, column or match, or an exception,
    ''' yields "Promotion".
    ''' </summary>
    Private Function GetPromotionModeForTransaction(tran As BillTransaction) As String
        If tran Is Nothing Then Return "Promotion"

        Dim promotionDocRef As String = (mycon.IsNull(tran.PromotionDocRef, "").ToString()).Trim()
        If promotionDocRef = "" Then Return "Promotion"

        Try
            Dim dt = GetPromotionHeaderSnapshot()
            If dt Is Nothing OrElse Not dt.Columns.Contains("doc_ref") OrElse Not dt.Columns.Contains("promotion_mode") Then Return "Promotion"

            For Each dr As DataRow In dt.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For

                Dim docRef As String = mycon.IsNull(dr("doc_ref"), "").ToString()
                If String.Equals(docRef, promotionDocRef, StringComparison.OrdinalIgnoreCase) Then
                    Dim promotionMode As String = mycon.IsNull(dr("promotion_mode"), "").ToString()
                    Return GetPromotionModeDisplayName(promotionMode)
                End If
            Next
        Catch ex As Exception
            GreenTechEvent.Message("GetPromotionModeForTransaction: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try

        Return "Promotion"
    End Function

    Private Function GetPromotedDiscountReason(tran As BillTransaction) As String
        Dim reasonLines As New List(Of String)
        reasonLines.Add("Manual discount is blocked for promoted items.")

        If tran IsNot Nothing Then
            ' The item name follows the selected language: the display name is tried first and the
            ' plain item name is the fallback. The Item line is left out when both are blank.
            Dim itemName As String = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                mycon.IsNull(tran.GetDisplayArName, "").ToString(),
                mycon.IsNull(tran.GetDisplayEnName, "").ToString())
            If itemName = "" Then
                itemName = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                    mycon.IsNull(tran.ItemArName, "").ToString(),
                    mycon.IsNull(tran.ItemEnName, "").ToString())
            End If
            If itemName <> "" Then
                reasonLines.Add("Item: " & itemName)
            End If

            Dim promotionMode As String = GetPromotionModeForTransaction(tran)
            If promotionMode <> "" Then
                reasonLines.Add("Promotion: " & promotionMode)
            End If

            Dim promotionDocRef As String = (mycon.IsNull(tran.PromotionDocRef, "").ToString()).Trim()
            If promotionDocRef <> "" Then
                reasonLines.Add("Reference: " & promotionDocRef)
            End If
        End If

        ' The empty entry puts a blank line between the item details and the explanation once the
        ' lines are joined with Environment.NewLine.
        reasonLines.Add("")
        reasonLines.Add("Reason: this row already has a promotion discount or benefit, so an extra manual discount could double-discount the same sale.")
        reasonLines.Add("Use the approved price override flow or remove/deactivate the promotion if another adjustment is required.")

        Return String.Join(Environment.NewLine, reasonLines.ToArray())
    End Function

    Private Sub ShowPromotedDiscountReason(tran As BillTransaction)
        Code.MsgBox(GetPromotedDiscountReason(tran), "Promotion Discount Locked", Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' The set compares without regard to case, matching how PromotionDocRef is compared elsewhere.
    ''' Blank doc_refs are left out, and errors are logged and give an empty set.
    ''' </summary>
    Private Function GetNonSalesPromotionDocRefs() As HashSet(Of String)
        Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Try
            Dim dt = GetPromotionHeaderSnapshot()
            If dt Is Nothing OrElse Not dt.Columns.Contains("doc_ref") OrElse Not dt.Columns.Contains("promotion_mode") Then Return result

            For Each dr As DataRow In dt.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For
                Dim promotionMode As String = mycon.IsNull(dr("promotion_mode"), "").ToString()
                If String.Equals(promotionMode, "Sales_Price", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim docRef As String = mycon.IsNull(dr("doc_ref"), "").ToString()
                If docRef <> "" Then result.Add(docRef)
            Next
        Catch ex As Exception
            GreenTechEvent.Message("GetNonSalesPromotionDocRefs: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Removes only discounts from promotions whose mode is not Sales_Price, so cls_Promotion can
    ''' reapply them from scratch. Sales_Price promotions stay on their rows. CurrentBill.TranList
    ''' must be set; the caller makes sure of this through IsTransactionPromotionEligible.
    ''' </summary>
    Private Sub ClearTransactionTimeBasketDiscounts()
        Dim nonSalesDocRefs = GetNonSalesPromotionDocRefs()
        If nonSalesDocRefs.Count = 0 Then Return

        For Each tran As BillTransaction In CurrentBill.TranList
            If tran Is Nothing OrElse tran.SubTranId <> 0 Then Continue For
            If tran.IsComplimentary Then Continue For

            Dim docRef As String = mycon.IsNull(tran.PromotionDocRef, "").ToString()
            If docRef = "" OrElse Not nonSalesDocRefs.Contains(docRef) Then Continue For

            ' The discount, reference and Promoted flag are cleared together, so
            ' IsPromotedTransaction stops reporting the row. Each row is then recomputed with the
            ' Discount field so its net and VAT drop the old discount.
            tran.Discount = 0
            tran.PromotionDocRef = ""
            tran.Promoted = False
            tran.isUpdated = True
            UpdateRowValues(tran.TranId, FeildName.Discount)
        Next
    End Sub

    Private Sub RecalculateTransactionPromotions()
        Dim watch = Stopwatch.StartNew()
        TracePosStartup("RecalculateTransactionPromotions", "BEGIN", BuildBillTraceState())

        ' Reentrancy guard: UpdateRowValues and grid refreshes run inside this method, so a nested
        ' call while the flag is set returns straight away.
        If recalculatingTransactionPromotions Then
            TracePosStartup("RecalculateTransactionPromotions", "SKIP_ALREADY_RUNNING", BuildBillTraceState())
            Return
        End If

        If Not IsTransactionPromotionEligible() Then
            TracePosStartup("RecalculateTransactionPromotions", "SKIP_NOT_ELIGIBLE", BuildBillTraceState())
            Return
        End If

        ' The guard flag is set only after the eligibility check, so an ineligible bill never
        ' leaves it set. Both flags are reset in Finally even if promotion code throws.
        recalculatingTransactionPromotions = True
        Dim previousSuppress = suppressTransactionValueEvents

        Try
            suppressTransactionValueEvents = True

            TracePosStartup("RecalculateTransactionPromotions.ClearTransactionTimeBasketDiscounts", "BEGIN", BuildBillTraceState())
            ClearTransactionTimeBasketDiscounts()
            TracePosStartup("RecalculateTransactionPromotions.ClearTransactionTimeBasketDiscounts", "END", BuildBillTraceState())

            ' cls_Promotion is set up to run without a voucher prompt or popup, in transaction
            ' calculation mode, with this form's price list, shift date and bill. CurrentBill is
            ' replaced only when Apply_Promotions returns True.
            Using promotion As New cls_Promotion()
                promotion.Ask_Voucher_No = False
                promotion.Show_Pop = False
                promotion.TransactionCalculationMode = True
                promotion.Selected_Price_List = SelectedPriceListCode
                promotion.shift_date = shift_date
                promotion.currentBill = CurrentBill

                TracePosStartup("RecalculateTransactionPromotions.Apply_Promotions", "BEGIN", BuildBillTraceState())
                If promotion.Apply_Promotions() Then
                    CurrentBill = promotion.currentBill
                End If
                TracePosStartup("RecalculateTransactionPromotions.Apply_Promotions", "END", BuildBillTraceState())
            End Using

            TracePosStartup("RecalculateTransactionPromotions.UpdateRowValues", "BEGIN", BuildBillTraceState())
            ' Every main, non-complimentary row is recomputed with the Discount field. Because
            ' recalculatingTransactionPromotions is still True, VAT-included rows get their net
            ' rebuilt from gross plus VAT instead of keeping the old stored net.
            For Each tran As BillTransaction In CurrentBill.TranList
                If tran Is Nothing OrElse tran.SubTranId <> 0 Then Continue For
                If tran.IsComplimentary Then Continue For
                UpdateRowValues(tran.TranId, FeildName.Discount)
            Next
            TracePosStartup("RecalculateTransactionPromotions.UpdateRowValues", "END", BuildBillTraceState())

            TracePosStartup("RecalculateTransactionPromotions.RefreshGridTotal", "BEGIN", BuildBillTraceState())
            RefreshPaintedTransactionGrid(0)
            Update_Total_Info()
            TracePosStartup("RecalculateTransactionPromotions.RefreshGridTotal", "END", BuildBillTraceState())
        Catch ex As Exception
            TracePosStartup("RecalculateTransactionPromotions", "ERROR", "elapsedMs=" & watch.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox("RecalculateTransactionPromotions: " & ex.Message, "RecalculateTransactionPromotions", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            suppressTransactionValueEvents = previousSuppress
            recalculatingTransactionPromotions = False
            watch.Stop()
            TracePosStartup("RecalculateTransactionPromotions", "END", "elapsedMs=" & watch.ElapsedMilliseconds.ToString() & "; " & BuildBillTraceState())
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes one row's gross, VAT, net, discount, unit price, commission, factor price and
    ''' rounding amount, based on which field the user changed, then repaints that row and the
    ''' totals. Event suppression is saved and restored so these writes do not trigger another
    ''' recalculation.
    ''' </summary>
    Sub UpdateRowValues(ByVal tranId As Integer, ByVal fieldName As FeildName)
        Dim previousSuppress As Boolean = suppressTransactionValueEvents
        Try
            ' Temporarily suppress value change events

            suppressTransactionValueEvents = True

            Dim _tran As BillTransaction

            Dim waitedForBindingList As Boolean = False
            ' If the row is not yet in BindingTranList, the grid is reloaded once and the lookup
            ' is tried again. If the row is still missing, the method exits without changes.
            Do
                _tran = BindingTranList.FirstOrDefault(Function(b) b.TranId = tranId)
                If (_tran Is Nothing) AndAlso Not waitedForBindingList Then
                    waitedForBindingList = True
                    LoadTranListToGrid(False)
                Else
                    Exit Do
                End If
            Loop

            If (_tran Is Nothing) AndAlso waitedForBindingList Then
                Exit Sub
            End If

            Dim taxPercentage As Decimal = Val(mycon.IsNull(_tran.TaxPercentage, 0))
            Dim qty As Decimal = Val(mycon.IsNull(_tran.Qty, 0))
            Dim unitPrice As Decimal = Val(mycon.IsNull(_tran.UnitPrice, 0))
            Dim discount As Decimal = Val(mycon.IsNull(_tran.Discount, 0))
            Dim totalPrice As Decimal = Val(mycon.IsNull(_tran.NetPrice, 0))

            ' Rows with zero or negative quantity are left untouched. The Exit Sub still runs the
            ' Finally block, so suppression is restored.
            If qty <= 0 Then
                Exit Sub
            End If

            Dim gross As Decimal = 0
            Dim vatAmt As Decimal = 0
            Dim net As Decimal = totalPrice

            Select Case fieldName
                Case FeildName.Qty, FeildName.UnitPrice, FeildName.Discount
                    ' A discount larger than the rounded line amount is reset to zero. For qty 2
                    ' at 10.00, a discount of 25 becomes 0 and the gross stays 20.
                    Dim lineAmount As Decimal = GetLineAmountForDiscountCap(qty, unitPrice)
                    If discount > lineAmount Then
                        discount = 0
                    End If

                    gross = CalculateGrossAfterLineDiscount(qty, unitPrice, discount)
                    vatAmt = RoundCurrencyAmount(gross * (taxPercentage / 100))
                    ' A VAT-included row keeps its stored net unless the unit price changed, the
                    ' net is zero, or promotions are being recalculated. This keeps the net
                    ' already set by the PreserveVatIncluded helpers; in the other cases net is
                    ' gross plus VAT, for example 100 + 15 = 115 at 15%.
                    If IsVatIncludedForTransaction(_tran) AndAlso fieldName <> FeildName.UnitPrice AndAlso totalPrice <> 0 AndAlso Not recalculatingTransactionPromotions Then
                        net = RoundCurrencyAmount(totalPrice)
                    Else
                        net = RoundCurrencyAmount(gross + vatAmt)
                    End If

                Case FeildName.TotalDiscount
                    ' For a discount given on the line total, the discount is taken off the total
                    ' before discount. A VAT-included net is then split into gross and VAT.
                    ' Otherwise the discounted amount is treated as gross and VAT is added on top:
                    ' 100 at 15% gives a net of 115.
                    Dim lineTotalBeforeDiscount As Decimal = GetLineTotalBeforeDiscount(qty, unitPrice, taxPercentage, IsVatIncludedForTransaction(_tran))
                    If discount > lineTotalBeforeDiscount Then
                        discount = 0
                    End If

                    net = RoundCurrencyAmount(lineTotalBeforeDiscount - discount)

                    If IsVatIncludedForTransaction(_tran) Then
                        gross = CalculateGrossFromNet(net, taxPercentage)
                        vatAmt = RoundCurrencyAmount(net - gross)
                    Else
                        gross = net
                        vatAmt = RoundCurrencyAmount(gross * (taxPercentage / 100))
                        net = RoundCurrencyAmount(gross + vatAmt)
                    End If

                ' Here the stored net is authoritative and gross, VAT and unit price are worked
                ' back from it. For a net of 115 at 15% with qty 2 and discount 10, gross is 100,
                ' VAT is 15 and the unit price is (100 + 10) / 2 = 55.
                Case FeildName.NetPrice
                    If discount > net Then
                        discount = 0
                    End If
                    gross = CalculateGrossFromNet(net, taxPercentage)
                    vatAmt = RoundCurrencyAmount(net - gross)
                    unitPrice = CalculateUnitPriceFromGross(gross, qty, discount)

            End Select

            ' Update the Tran object with the calculated values
            _tran.Gross = gross
            _tran.NetPrice = net
            _tran.UnitPrice = unitPrice

            _tran.VatAmt = vatAmt
            _tran.Discount = discount
            ' TotalPrice mirrors Gross. Commission is computed only after the row's amounts are
            ' assigned.
            _tran.TotalPrice = _tran.Gross
            _tran.CommissionAmt = CalculateCommissionAmount(_tran)
            ' Since Qty * UnitPrice / (Qty * Factor) reduces to UnitPrice / Factor, a unit price
            ' of 12 with factor 12 gives 1. The result is 0 when qty times factor is zero.
            Dim totalFactorQty As Decimal = _tran.Qty * _tran.Factor
            _tran.FactorPrice = If(totalFactorQty <> 0, (_tran.UnitPrice * _tran.Qty) / totalFactorQty, 0)

            ' The rounding amount is the gap between the stored net and (qty × unit price −
            ' discount + VAT). For 1 × 100 with 15 VAT and a net of 115 it is 0; a kept
            ' VAT-included net of 114.99 gives −0.01.
            _tran.roundingAmt = Convert.ToDouble(RoundCurrencyAmount(_tran.NetPrice - (((_tran.Qty * _tran.UnitPrice) - _tran.Discount) + _tran.VatAmt)))


            RefreshPaintedTransactionGrid(tranId)
            Update_Total_Info()


        Catch ex As Exception
            Code.MsgBox("UpdateRowValues: " & ex.Message, "UpdateRowValues", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally

            suppressTransactionValueEvents = previousSuppress

        End Try
    End Sub

    Private Shared Function CurrencyDecimalPlaces() As Integer
        Try
            ' Decimal places are clamped to the range 0 to 6, so a setting of 8 gives 6. If
            ' reading the setting throws, 3 places are used.
            Return Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
        Catch
            Return 3
        End Try
    End Function

    Private Shared Function RoundCurrencyAmount(value As Decimal) As Decimal
        ' Midpoints round away from zero, so with 3 places 1.0005 becomes 1.001 and −1.0005
        ' becomes −1.001.
        Return Math.Round(value, CurrencyDecimalPlaces(), MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' A non-positive line amount caps the discount at 0, so any positive discount on such a line
    ''' gets reset by UpdateRowValues.
    ''' </summary>
    Private Shared Function GetLineAmountForDiscountCap(qty As Decimal, unitPrice As Decimal) As Decimal
        Dim lineAmount As Decimal = qty * unitPrice
        If lineAmount <= 0 Then Return 0
        Return RoundCurrencyAmount(lineAmount)
    End Function

    Private Shared Function CalculateGrossAfterLineDiscount(qty As Decimal, unitPrice As Decimal, discount As Decimal) As Decimal
        Dim rawLineAmount As Decimal = qty * unitPrice
        If discount <= 0 Then Return rawLineAmount

        Dim roundedLineAmount As Decimal = RoundCurrencyAmount(rawLineAmount)
        ' A discount that exceeds the raw amount only because the raw amount was rounded gives
        ' zero, not a tiny negative. For qty 3 at 0.3333 with 3 places, raw is 0.9999 and rounded
        ' is 1.000, so a discount of 1.000 returns 0 instead of −0.0001.
        If discount > rawLineAmount AndAlso discount <= roundedLineAmount Then
            Return 0
        End If

        Return rawLineAmount - discount
    End Function

    ''' <summary>
    ''' Scales a VAT-included net in proportion to the new quantity. A net of 23 for qty 2 changed
    ''' to qty 3 becomes 11.5 × 3 = 34.5. A zero old or new quantity, a missing row or a
    ''' VAT-exclusive row is left alone.
    ''' </summary>
    Private Sub PreserveVatIncludedNetOnQtyChange(tran As BillTransaction, oldQty As Decimal, newQty As Decimal)
        If tran Is Nothing OrElse oldQty = 0 OrElse newQty = 0 Then Return
        If Not IsVatIncludedForTransaction(tran) Then Return

        Dim previousSuppress = suppressTransactionValueEvents
        Try
            suppressTransactionValueEvents = True
            Dim unitNetPrice As Decimal = CDec(Val(mycon.IsNull(tran.NetPrice, 0))) / oldQty
            tran.NetPrice = RoundCurrencyAmount(unitNetPrice * newQty)
        Finally
            suppressTransactionValueEvents = previousSuppress
        End Try
    End Sub

    ''' <summary>
    ''' Adds back the old discount and takes off the new one, so a net of 110 with the discount
    ''' moving from 5 to 10 becomes 105. Only VAT-included rows change.
    ''' </summary>
    Private Sub PreserveVatIncludedNetOnDiscountChange(tran As BillTransaction, oldDiscount As Decimal, newDiscount As Decimal)
        If tran Is Nothing Then Return
        If Not IsVatIncludedForTransaction(tran) Then Return

        Dim previousSuppress = suppressTransactionValueEvents
        Try
            suppressTransactionValueEvents = True
            Dim currentNet As Decimal = Val(mycon.IsNull(tran.NetPrice, 0))
            tran.NetPrice = RoundCurrencyAmount((currentNet + oldDiscount) - newDiscount)
        Finally
            suppressTransactionValueEvents = previousSuppress
        End Try
    End Sub

    ''' <summary>
    ''' Gross 100 at 15% gives VAT 15.00, rounded to the currency places.
    ''' </summary>
    Public Shared Function CalculateVatAmount(gross As Decimal, vatPercentage As Decimal) As Decimal
        Dim vatAmount As Decimal = gross * (vatPercentage / 100)
        Return RoundCurrencyAmount(vatAmount)
    End Function

    ''' <summary>
    ''' Removes VAT from a VAT-inclusive amount: 115 at 15% is divided by 1.15 to give a gross of
    ''' 100.
    ''' </summary>
    Public Shared Function CalculateGrossFromNet(net As Decimal, vatPercentage As Decimal) As Decimal
        Dim divisor As Decimal = 1 + (vatPercentage / 100)
        Dim gross As Decimal = net / divisor
        Return RoundCurrencyAmount(gross)
    End Function

    ''' <summary>
    ''' Adds the discount back before dividing by quantity, so gross 100, discount 10 and qty 2 give
    ''' 55. A zero or negative qty returns 0 instead of dividing.
    ''' </summary>
    Public Shared Function CalculateUnitPriceFromGross(gross As Decimal, qty As Decimal, discount As Decimal) As Decimal
        If qty <= 0 Then Return 0
        Dim unitPrice As Decimal = (gross + discount) / qty
        Return RoundCurrencyAmount(unitPrice)
    End Function

End Class
