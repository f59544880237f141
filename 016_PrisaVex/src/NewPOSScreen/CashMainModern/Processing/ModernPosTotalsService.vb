' Recomputes a point-of-sale bill from its editable lines and writes the results back onto the
' bill model. Recalculate is the entry point. It first makes sure the bill, its lists, the lines
' and the totals exist. It then walks the lines in LineId order: it normalizes each line, derives
' its amounts and copies them into a BillTransaction. A second pass in LineId order, inside
' SyncBillModel, rebuilds TranList and PackageList and writes the summed totals and session data
' onto the bill header. Return lines, those whose TranType is "SR", carry negative quantities and
' amounts.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosTotalsService
        ''' <summary>
        ''' The state is changed in place. EnsureBillModel must run before SyncBillModel, because
        ''' SyncBillModel clears PackageList without checking it for null.
        ''' </summary>
        Public Function Recalculate(state As ModernPosBillState) As ModernPosTotalsModel
            Dim totals As New ModernPosTotalsModel()

            ' A null state gets an all-default totals model, and nothing is created or synced.
            If state Is Nothing Then
                Return totals
            End If

            EnsureBillModel(state)
            ' The line number is the 1-based position in LineId order and becomes the
            ' transaction's SN, so numbers are reassigned on every call. For example, lines with
            ' ids 7, 3 and 9 get SN 2, 1 and 3.
            Dim lineNumber As Integer = 1
            For Each line In state.Lines.OrderBy(Function(item) item.LineId)
                RecalculateLine(line)
                SyncTransaction(line, lineNumber, state.Session)
                lineNumber += 1
            Next
            ' The sums run after the loop, so they read the normalized and rounded line values.
            totals.QuantityTotal = RoundCurrency(state.Lines.Sum(Function(line) line.Quantity))
            totals.GrossAmount = RoundCurrency(state.Lines.Sum(Function(line) line.GrossAmount))
            ' Line discounts are added as absolute values, then the bill discount is added: line
            ' discounts 2 and 3 with a bill discount of 5 give 10.
            totals.DiscountAmount = RoundCurrency(state.Lines.Sum(Function(line) Math.Abs(line.DiscountAmount)) + state.BillDiscountAmount)
            totals.VatAmount = RoundCurrency(state.Lines.Sum(Function(line) line.VatAmount))
            ' The bill discount reduces net only. VAT stays the sum of the line VAT amounts.
            Dim netAmount = RoundCurrency(state.Lines.Sum(Function(line) line.NetAmount) - state.BillDiscountAmount)
            ' Net is clamped at zero only when no return line exists. Lines netting 4 with a bill
            ' discount of 10 give 0, but with a return line present the total stays -6.
            If Not state.Lines.Any(Function(line) IsReturnLine(line)) Then
                netAmount = Math.Max(0D, netAmount)
            End If
            totals.NetAmount = netAmount

            state.Totals = totals
            SyncBillModel(state, totals)
            Return totals
        End Function

        ''' <summary>
        ''' Normalizes the inputs first, then derives gross, discount cap, net, VAT and commission
        ''' in that order, because each step reads the one before it.
        ''' </summary>
        Friend Shared Sub RecalculateLine(line As ModernPosTransactionLineModel)
            If line Is Nothing Then
                Return
            End If

            line.UnitPrice = Math.Max(0D, line.UnitPrice)
            Dim returnLine = IsReturnLine(line)
            If returnLine Then
                ' A positive quantity on a return line is flipped to negative. Negative and zero
                ' quantities are left as they are.
                If line.Quantity > 0 Then
                    line.Quantity *= -1D
                End If
            Else
                line.Quantity = Math.Max(0D, line.Quantity)
            End If
            If line.DiscountAmount < 0D Then
                line.DiscountAmount = 0D
            End If

            ' Gross takes the sign of the quantity: -2 × 5.00 gives -10.00.
            line.GrossAmount = RoundCurrency(line.Quantity * line.UnitPrice)
            Dim maxDiscount = Math.Abs(line.GrossAmount)
            ' The discount is capped at the size of gross, so net can reach zero but never crosses
            ' to the other sign.
            If line.DiscountAmount > maxDiscount Then
                line.DiscountAmount = maxDiscount
            End If
            If returnLine Then
                ' On returns the positive discount is added to the negative gross, which shrinks
                ' the refund: gross -10 with discount 2 gives net -8.
                line.NetAmount = RoundCurrency(line.GrossAmount + line.DiscountAmount)
            Else
                line.NetAmount = RoundCurrency(line.GrossAmount - line.DiscountAmount)
            End If
            line.VatAmount = 0D
            line.CommissionAmount = 0D

            ' VAT is computed on the absolute net and then given the line's sign. Price-included
            ' VAT at 15% on 115 gives 115 - 100 = 15; excluded VAT at 15% on 100 gives 15.
            If line.TaxPercentage > 0D AndAlso line.NetAmount <> 0D Then
                Dim taxRate As Decimal = line.TaxPercentage / 100D
                Dim netBase As Decimal = Math.Abs(line.NetAmount)
                If line.VatIncluded Then
                    line.VatAmount = RoundCurrency(netBase - (netBase / (1D + taxRate)))
                Else
                    line.VatAmount = RoundCurrency(netBase * taxRate)
                End If
                If returnLine Then
                    line.VatAmount *= -1D
                End If
            End If

            ' Commission uses the signed net, so it is negative on returns: 5% of -8 gives -0.40.
            If Not String.IsNullOrWhiteSpace(line.SalesRep) AndAlso line.RepPercentage > 0D Then
                line.CommissionAmount = RoundCurrency((line.RepPercentage / 100D) * line.NetAmount)
            End If
        End Sub

        Private Shared Sub SyncTransaction(line As ModernPosTransactionLineModel, lineNumber As Integer, session As ModernPosSessionContext)
            ' A transaction is created only when missing. The same object then stays on the line
            ' and is updated on every later call.
            If line.Transaction Is Nothing Then
                line.Transaction = New BillTransaction()
            End If
            Dim tran = line.Transaction

            tran.SN = lineNumber
            tran.TranId = line.LineId
            tran.SubTranId = line.SubTranId
            tran.ItemCode = line.ItemCode
            tran.Barcode = line.Barcode
            tran.Serial = line.Serial
            ' A line with a serial uses its display name for both language fields. Otherwise the
            ' item's names are used, falling back to the display name when there is no item.
            If Not String.IsNullOrWhiteSpace(line.Serial) Then
                tran.ItemEnName = line.DisplayName
                tran.ItemArName = line.DisplayName
            Else
                tran.ItemEnName = If(line.Item Is Nothing, line.DisplayName, line.Item.Name)
                tran.ItemArName = If(line.Item Is Nothing, line.DisplayName, line.Item.ArabicName)
            End If
            tran.Unit = line.Unit
            ' The English unit name falls back to UnitName. The Arabic name falls back to the
            ' English name already resolved on the line before.
            tran.enUnitName = If(String.IsNullOrWhiteSpace(line.EnglishUnitName), line.UnitName, line.EnglishUnitName)
            tran.arUnitName = If(String.IsNullOrWhiteSpace(line.ArabicUnitName), tran.enUnitName, line.ArabicUnitName)
            tran.Qty = line.Quantity
            tran.UnitPrice = line.UnitPrice
            tran.Gross = line.GrossAmount
            tran.Discount = line.DiscountAmount
            tran.NetPrice = line.NetAmount
            ' NetPrice and TotalPrice both receive the line's net amount.
            tran.TotalPrice = line.NetAmount
            tran.VatAmt = line.VatAmount
            tran.TaxHeaderId = line.TaxHeaderId
            tran.TaxPercentage = line.TaxPercentage
            tran.TaxList = line.TaxList
            tran.TaxValues = line.TaxValues
            tran.vatCategory = line.VatCategory
            ' "I" marks VAT included in the price, "E" marks VAT excluded.
            tran.VatMode = If(line.VatIncluded, "I", "E")
            tran.Factor = line.Factor
            tran.FactorPrice = line.UnitPrice
            tran.Cost = line.Cost
            tran.PromotionDocRef = line.PromotionDocRef
            tran.Promoted = line.IsPromoted
            tran.ItemType = line.StockType
            tran.ReturnFrom = line.ReturnFrom
            tran.BatchRef = line.BatchRef
            tran.Leasing = line.Leasing
            tran.BookRef = line.BookRef
            tran.SalesRep = line.SalesRep
            tran.SalesMan = line.SalesMan
            tran.RepPerc = line.RepPercentage
            tran.CommissionAmt = line.CommissionAmount
            tran.TranType = line.TranType
            tran.itemNote = line.LineNote
            ' A null session leaves both user fields as empty strings.
            tran.userID = If(session Is Nothing, "", session.UserId)
            tran.userName = If(session Is Nothing, "", session.UserName)
            ' The stamp is refreshed on every recalculation, not only when the line changed.
            tran.stampdatetime = Date.Now
        End Sub

        Private Shared Sub SyncBillModel(state As ModernPosBillState, totals As ModernPosTotalsModel)
            If state.Bill Is Nothing Then
                state.Bill = New LanriDex.BillMasterModel()
            End If
            If state.Bill.Bill Is Nothing Then
                state.Bill.Bill = New BillInfo()
            End If
            If state.Bill.TranList Is Nothing Then
                state.Bill.TranList = New List(Of BillTransaction)()
            End If

            ' Both lists are emptied and refilled from the lines on each call, so repeated
            ' recalculations do not duplicate entries.
            state.Bill.TranList.Clear()
            state.Bill.PackageList.Clear()

            For Each line In state.Lines.OrderBy(Function(item) item.LineId)
                ' Lines without a transaction are skipped here, but their package components are
                ' still added.
                If line.Transaction IsNot Nothing Then
                    state.Bill.TranList.Add(line.Transaction)
                End If
                SyncPackageComponents(state, line)
            Next

            ' A null session falls back to a fresh context, so the header fields take that
            ' context's default values.
            Dim sessionContext = If(state.Session, New ModernPosSessionContext())

            With state.Bill.Bill
                ' Amt and GrossAmt both take the gross total, converted from Decimal to Double.
                .Amt = CDbl(totals.GrossAmount)
                .GrossAmt = CDbl(totals.GrossAmount)
                .DiscAmt = CDbl(totals.DiscountAmount)
                .NetAmt = CDbl(totals.NetAmount)
                .VatAmt = CDbl(totals.VatAmount)
                .LocCode = sessionContext.LocationCode
                .UserName = sessionContext.UserName
                .PosId = sessionContext.PosId
                .SalesDate = sessionContext.SalesDate
                .ShiftId = sessionContext.ShiftId
                .orderMode = sessionContext.OrderModeId
                .orderModeEnName = sessionContext.OrderModeName
                .orderModeArname = sessionContext.OrderModeName
                ' An existing bill type is kept. A blank one becomes "SA".
                .BillType = If(String.IsNullOrWhiteSpace(.BillType), "SA", .BillType)
                .Note = state.Notes
                .branchCode = sessionContext.BranchCode
                ' The header stamp is stored as a text timestamp in year-month-day 24-hour form.
                .stampdatetime = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            End With
        End Sub

        ''' <summary>
        ''' Creates only the containers that are null and leaves the existing ones and their
        ''' contents untouched.
        ''' </summary>
        Private Shared Sub EnsureBillModel(state As ModernPosBillState)
            If state.Bill Is Nothing Then
                state.Bill = New LanriDex.BillMasterModel()
            End If
            If state.Bill.Bill Is Nothing Then
                state.Bill.Bill = New BillInfo()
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
            If state.Bill.VoidTrans Is Nothing Then
                state.Bill.VoidTrans = New List(Of BillTransaction)()
            End If
            If state.Lines Is Nothing Then
                state.Lines = New List(Of ModernPosTransactionLineModel)()
            End If
            If state.Totals Is Nothing Then
                state.Totals = New ModernPosTotalsModel()
            End If
        End Sub

        ''' <summary>
        ''' Adds one PackageItem per non-null component. SubTranId links each item to the parent
        ''' line's LineId.
        ''' </summary>
        Private Shared Sub SyncPackageComponents(state As ModernPosBillState, line As ModernPosTransactionLineModel)
            If state Is Nothing OrElse state.Bill Is Nothing OrElse line Is Nothing Then
                Return
            End If
            If line.PackageComponents Is Nothing OrElse line.PackageComponents.Count = 0 Then
                Return
            End If

            For Each comp In line.PackageComponents
                If comp Is Nothing Then Continue For
                ' The component's net is plain quantity × unit price, with no clamping, discount
                ' or VAT applied.
                Dim netPrice As Decimal = RoundCurrency(comp.Quantity * comp.UnitPrice)
                Dim commissionAmt As Decimal = 0D
                If Not String.IsNullOrWhiteSpace(comp.SalesRep) AndAlso comp.RepPercentage > 0D Then
                    commissionAmt = RoundCurrency((comp.RepPercentage / 100D) * netPrice)
                End If
                ' The Factor defaults to 1 when it is not positive, and a blank TranType inherits
                ' the parent line's type.
                state.Bill.PackageList.Add(New PackageItem() With {
                    .SubTranId = line.LineId,
                    .Serial = If(comp.Serial, ""),
                    .TranType = If(String.IsNullOrWhiteSpace(comp.TranType), line.TranType, comp.TranType),
                    .TranId = comp.TranId,
                    .ItemArName = If(String.IsNullOrWhiteSpace(comp.ArabicName), comp.DisplayName, comp.ArabicName),
                    .ItemEnName = comp.DisplayName,
                    .ItemCode = comp.ItemCode,
                    .Barcode = comp.Barcode,
                    .Unit = comp.Unit,
                    .UnitPrice = comp.UnitPrice,
                    .Qty = comp.Quantity,
                    .Factor = If(comp.Factor > 0D, comp.Factor, 1D),
                    .NetPrice = netPrice,
                    .SalesRep = comp.SalesRep,
                    .RepPerc = comp.RepPercentage,
                    .SalesMan = comp.SalesMan,
                    .CommissionAmt = commissionAmt,
                    .PackageGroupName = comp.PackageGroupName,
                    .ItemType = "sub",
                    .Cost = comp.Cost
                })
            Next
        End Sub

        ''' <summary>
        ''' The precision is clamped to 0–6 and stays 2 if reading the setting throws.
        ''' Away-from-zero rounding turns 2.345 into 2.35 and -2.345 into -2.35.
        ''' </summary>
        Friend Shared Function RoundCurrency(value As Decimal) As Decimal
            Dim decimals As Integer = 2
            Try
                decimals = Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
            Catch
            End Try
            Return Math.Round(value, decimals, MidpointRounding.AwayFromZero)
        End Function

        Private Shared Function IsReturnLine(line As ModernPosTransactionLineModel) As Boolean
            ' The TranType is trimmed and compared to "SR" without regard to case. A null line or
            ' a null TranType gives False.
            Return line IsNot Nothing AndAlso String.Equals(If(line.TranType, "").Trim(), "SR", StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
