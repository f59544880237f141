' Keeps one POS bill draft in a ModernPosBillState and changes it through the
' IModernPosTransactionService operations: starting an empty bill, importing a held bill, building
' a return draft from a sold bill, and adding, repricing, discounting, re-quantifying or voiding
' lines. Each operation that changes the line list or a line's amounts ends with
' ModernPosTotalsService.Recalculate on the shared state, so Totals follow the lines, and reports
' back through a ModernPosOperationResult. Line edits require an open shift on billState.Session,
' so Initialize, LoadBill or LoadReturnBill must set a session first. New line ids come from
' billState.NextLineId, which every load resets and then raises past the ids it imports. Shared
' helpers turn LanriDex bill transactions into line models and replace Nothing, DBNull and
' unconvertible values with blanks and zeros.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
''' <summary>
''' Holds a single draft: every public method reads and writes the one billState built in the
''' constructor, so an instance serves one bill at a time, and each load replaces the previous draft
''' in place.
''' </summary>
Public Class ModernPosTransactionService
    Implements IModernPosTransactionService

    ''' <summary>
    ''' Computes the line and bill totals from the state; it is called after each change so that
    ''' Totals do not lag behind Lines.
    ''' </summary>
    Private ReadOnly totalsService As ModernPosTotalsService
    ''' <summary>
    ''' Created once and never reassigned; loads clear and refill it rather than swapping in a new
    ''' object, so a reference obtained through State stays current across bills.
    ''' </summary>
    Private ReadOnly billState As ModernPosBillState

    Public Sub New()
        ' Uses a fresh totals service, so the parameterless and injected paths share one
        ' constructor body.
        Me.New(New ModernPosTotalsService())
    End Sub

    Public Sub New(totalsService As ModernPosTotalsService)
        ' A Nothing argument falls back to a new ModernPosTotalsService, so totalsService is never
        ' Nothing in the methods below.
        Me.totalsService = If(totalsService, New ModernPosTotalsService())
        Me.billState = New ModernPosBillState()
    End Sub

    ''' <summary>
    ''' Returns the live state object rather than a snapshot, so changes made through it skip the
    ''' shift, stock and lock checks and the recalculation that the methods here perform.
    ''' </summary>
    Public ReadOnly Property State As ModernPosBillState Implements IModernPosTransactionService.State
        Get
            Return billState
        End Get
    End Property

    ''' <summary>
    ''' Resets every part of the draft to an empty bill; a Nothing session is replaced by a new
    ''' context, so billState.Session is never Nothing afterwards.
    ''' </summary>
    Public Function Initialize(session As ModernPosSessionContext) As ModernPosOperationResult Implements IModernPosTransactionService.Initialize
        billState.Session = If(session, New ModernPosSessionContext())
        billState.Bill = New LanriDex.BillMasterModel()
        billState.Lines.Clear()
        billState.Totals = New ModernPosTotalsModel()
        billState.BillDiscountAmount = 0D
        billState.Notes = ""
        ' Numbering restarts at 1 because the line list is empty, and CreateLine hands out ids
        ' from here.
        billState.NextLineId = 1
        ' Recalculating over the empty list makes Totals reflect the empty bill instead of the
        ' values left by the previous draft.
        totalsService.Recalculate(billState)
        ' The whole state is the payload, so the caller can bind to it at once.
        Return ModernPosOperationResult.Ok(billState.Session.Message, billState, True)
    End Function

    ''' <summary>
    ''' Imports a held bill as an editable draft. The four checks run before anything is assigned,
    ''' so a refused import leaves the previous draft untouched.
    ''' </summary>
    Public Function LoadBill(bill As LanriDex.BillMasterModel, session As ModernPosSessionContext) As ModernPosOperationResult Implements IModernPosTransactionService.LoadBill
        If bill Is Nothing OrElse bill.Bill Is Nothing Then Return ModernPosOperationResult.Fail("Held bill model is not available.", True)
        If session Is Nothing OrElse Not session.IsShiftOpen Then Return ModernPosOperationResult.Fail("No open POS shift. Held bill import is blocked.", True)
        If bill.TranList Is Nothing OrElse bill.TranList.Count = 0 Then Return ModernPosOperationResult.Fail("Held bill has no transaction lines.", True)
        ' A bill whose lines are all voided, package children or zero-quantity fails here even
        ' though TranList is not empty, because the import loop would add nothing.
        If Not bill.TranList.Any(Function(tran) ShouldImportTransaction(tran)) Then Return ModernPosOperationResult.Fail("Held bill has no payable transaction lines.", True)

        billState.Session = session
        ' Works on a clone so that clearing payments and recording voids do not reach the caller's
        ' bill; if cloning fails, SafeCloneBill returns the same object and the Clear below also
        ' empties the caller's PaymentList.
        billState.Bill = SafeCloneBill(bill)
        EnsureBillCollections(billState.Bill)
        ' Payments are cleared so the reopened bill starts unpaid and is settled again from the
        ' recalculated totals.
        billState.Bill.PaymentList.Clear()
        billState.Lines.Clear()
        billState.Notes = If(bill.Bill.Note, "")
        billState.NextLineId = 1
        ' Copies order mode, location and customer from the held bill into the shared session
        ' object, so the screen reflects the bill being reopened.
        UpdateSessionFromBill(session, bill)

        ' Lines keep their held TranId as LineId. NextLineId is raised past the largest parent or
        ' child id seen: with parents 3 and 7 and a child 9, it ends at 10, so later AddItem calls
        ' cannot reuse an imported id.
        For Each tran As LanriDex.BillTransaction In bill.TranList
            If Not ShouldImportTransaction(tran) Then Continue For
            Dim line = CreateLineFromHeldTransaction(tran)
            ' CreateLineFromHeldTransaction returns Nothing only for a Nothing transaction, which
            ' ShouldImportTransaction has already excluded; the check keeps Nothing out of Lines
            ' regardless.
            If line Is Nothing Then Continue For
            billState.Lines.Add(line)
            If line.LineId >= billState.NextLineId Then billState.NextLineId = line.LineId + 1
            If line.PackageComponents IsNot Nothing Then
                For Each child In line.PackageComponents
                    ' Child TranIds are counted because CreateLine also draws package-child ids
                    ' from NextLineId, so parents and children share one number space.
                    If child IsNot Nothing AndAlso child.TranId >= billState.NextLineId Then billState.NextLineId = child.TranId + 1
                Next
            End If
        Next

        ' The held DiscAmt covers both line and bill discounts, so the line part is subtracted to
        ' leave only the bill-level share: DiscAmt 15 with line discounts 5 and 3 gives 7, while
        ' DiscAmt 5 against 8 of line discounts is clamped to 0.
        Dim lineDiscount = billState.Lines.Sum(Function(item) item.DiscountAmount)
        billState.BillDiscountAmount = Math.Max(0D, SafeDecimal(bill.Bill.DiscAmt) - lineDiscount)
        totalsService.Recalculate(billState)
        ' Totals are read after Recalculate, so NetAmount matches the draft as rebuilt here, not
        ' the figure stored on the held bill.
        Dim result As New ModernPosHeldBillLoadResult() With {
            .BillNo = SafeText(bill.Bill.BillNo),
            .HeldBill = billState.Bill,
            .LineCount = billState.Lines.Count,
            .NetAmount = billState.Totals.NetAmount,
            .Message = "Opened held bill #" & SafeText(bill.Bill.BillNo) & " with " & billState.Lines.Count.ToString("N0") & " line(s)."
        }
        Return ModernPosOperationResult.Ok(result.Message, result, True)
    End Function

    ''' <summary>
    ''' Builds a credit-note draft (BillType "CN") from a sold bill, skipping lines whose source
    ''' TranId appears in returnedSourceTranIds. Shift and input checks come first, but the state is
    ''' reset before eligibility is known.
    ''' </summary>
    Public Function LoadReturnBill(sourceBill As LanriDex.BillMasterModel, session As ModernPosSessionContext, returnedSourceTranIds As IEnumerable(Of Integer)) As ModernPosOperationResult Implements IModernPosTransactionService.LoadReturnBill
        If sourceBill Is Nothing OrElse sourceBill.Bill Is Nothing Then Return ModernPosOperationResult.Fail("Source bill model is not available.", True)
        If session Is Nothing OrElse Not session.IsShiftOpen Then Return ModernPosOperationResult.Fail("No open POS shift. Return import is blocked.", True)
        If sourceBill.TranList Is Nothing OrElse sourceBill.TranList.Count = 0 Then Return ModernPosOperationResult.Fail("Source bill has no transaction lines.", True)

        ' A HashSet removes duplicate ids and gives constant-time lookups in
        ' ShouldReturnSourceTransaction; a Nothing sequence means nothing has been returned yet.
        Dim returned As New HashSet(Of Integer)()
        If returnedSourceTranIds IsNot Nothing Then
            For Each item In returnedSourceTranIds
                returned.Add(item)
            Next
        End If

        ' From here the previous draft is gone: if no line qualifies, the failure at the end
        ' leaves an empty return draft with this session attached.
        billState.Session = session
        billState.Bill = New LanriDex.BillMasterModel()
        EnsureBillCollections(billState.Bill)
        billState.Lines.Clear()
        billState.Notes = "Return from bill #" & SafeText(sourceBill.Bill.BillNo)
        billState.BillDiscountAmount = 0D
        billState.NextLineId = 1
        ' Marks the new bill as a credit note and records the source bill number so the return can
        ' be traced back.
        billState.Bill.Bill.BillType = "CN"
        billState.Bill.Bill.ReturnFromBill = SafeText(sourceBill.Bill.BillNo)
        ' The customer is carried over to the return, and the session's customer code and name
        ' change only when the source supplies non-blank values.
        If sourceBill.Customer IsNot Nothing Then
            billState.Bill.Customer = sourceBill.Customer
            If Not String.IsNullOrWhiteSpace(SafeText(sourceBill.Customer.CustomerCode)) Then session.CustomerCode = SafeText(sourceBill.Customer.CustomerCode)
            If Not String.IsNullOrWhiteSpace(SafeText(sourceBill.Customer.Name)) Then session.CustomerName = SafeText(sourceBill.Customer.Name)
        End If

        ' Each accepted line takes the current NextLineId and only then advances it, so skipped or
        ' failed transactions leave no gaps; return package children keep their source TranIds and
        ' do not draw from NextLineId.
        For Each tran As LanriDex.BillTransaction In sourceBill.TranList
            If Not ShouldReturnSourceTransaction(tran, returned) Then Continue For
            Dim line = CreateReturnLineFromSourceTransaction(tran, sourceBill, billState.NextLineId)
            If line Is Nothing Then Continue For
            billState.NextLineId += 1
            billState.Lines.Add(line)
        Next

        ' Failing after the loop covers bills where every SA line was already returned, is a
        ' child, or has a quantity of zero or less.
        If billState.Lines.Count = 0 Then Return ModernPosOperationResult.Fail("Source bill has no eligible return lines.", True)
        totalsService.Recalculate(billState)

        ' SourceLineCount counts every top-level SA line whatever its quantity or return status,
        ' and AlreadyReturnedLineCount is the number of distinct ids passed in, whether or not
        ' they match this bill, so the three counts need not add up.
        Dim result As New ModernPosReturnBillLoadResult() With {
            .SourceBillNo = SafeText(sourceBill.Bill.BillNo),
            .SourceBranchCode = SafeText(sourceBill.Bill.branchCode),
            .SourceBill = sourceBill,
            .ReturnedSourceTranIds = returned.ToList(),
            .SourceLineCount = CountReturnableSourceLines(sourceBill.TranList),
            .EligibleLineCount = billState.Lines.Count,
            .AlreadyReturnedLineCount = returned.Count,
            .NetAmount = billState.Totals.NetAmount,
            .Message = "Return draft from bill #" & SafeText(sourceBill.Bill.BillNo) & " with " & billState.Lines.Count.ToString("N0") & " line(s)."
        }

        Return ModernPosOperationResult.Ok(result.Message, result, True)
    End Function

    ''' <summary>
    ''' Adds a quantity of an item, merging it into an existing matching line when grouping is on.
    ''' Checks run in order: open shift, item, quantity, price, then stock.
    ''' </summary>
    Public Function AddItem(item As ModernPosItemModel, quantity As Decimal, Optional unitPriceOverride As Decimal = -1D) As ModernPosOperationResult Implements IModernPosTransactionService.AddItem
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        If item Is Nothing Then Return ModernPosOperationResult.Fail("No item was selected.", True)
        If quantity <= 0D Then Return ModernPosOperationResult.Fail("Quantity must be greater than zero.", True)

        Dim addedQty = quantity
        ' The default of -1 means "use item.Price"; any override of 0 or more replaces it, so an
        ' override of 0 still ends in the price failure below.
        Dim unitPrice = If(unitPriceOverride >= 0D, unitPriceOverride, item.Price)
        If unitPrice <= 0D Then Return ModernPosOperationResult.Fail("Item price is not valid for " & item.DisplayName & ".", True)

        ' A merge target must match code, barcode, price and the other fields checked in
        ' FindMergeableLine; otherwise a new line is created.
        Dim merged = FindMergeableLine(item, unitPrice)
        Dim nextQuantity = addedQty
        If merged IsNot Nothing Then nextQuantity += merged.Quantity
        ' Stock is checked against the combined quantity: with 2 already on a merged line and 3
        ' being added, 5 is compared with OnHand.
        Dim stock = ValidateStock(item, nextQuantity)
        If Not stock.Success Then Return stock

        ' The line is created only after the stock check passes, so a refusal neither consumes a
        ' line id nor leaves an empty line in the cart.
        If merged Is Nothing Then
            merged = CreateLine(item, unitPrice)
            billState.Lines.Add(merged)
        End If
        ' CreateLine starts lines at quantity 0, so this single assignment covers both the new and
        ' the merged case.
        merged.Quantity = nextQuantity
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Added " & item.DisplayName, merged, True)
    End Function

    ''' <summary>
    ''' Sets an absolute quantity on a line; zero or less removes the line, and return lines cannot
    ''' be changed.
    ''' </summary>
    Public Function SetQuantity(lineId As Integer, quantity As Decimal) As ModernPosOperationResult Implements IModernPosTransactionService.SetQuantity
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        Dim line = FindLine(lineId)
        If line Is Nothing Then Return ModernPosOperationResult.Fail("Select a cart line first.", True)
        If IsReturnLine(line) Then Return ModernPosOperationResult.Fail("Return lines are locked. Void the return line and restart the return if needed.", True)
        ' Removal this way adds nothing to the bill's VoidTrans, unlike VoidLine, and skips the
        ' stock check.
        If quantity <= 0D Then
            billState.Lines.Remove(line)
            totalsService.Recalculate(billState)
            Return ModernPosOperationResult.Ok("Removed " & line.DisplayName, line, True)
        End If

        ' Stock is checked with the new total quantity against the line's own item, not with the
        ' difference from the old quantity.
        Dim stock = ValidateStock(line.Item, quantity)
        If Not stock.Success Then Return stock
        line.Quantity = quantity
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Updated " & line.DisplayName, line, True)
    End Function

    ''' <summary>
    ''' Replaces the unit price but keeps the quantity and any manual discount; no stock check is
    ''' needed since quantity does not change.
    ''' </summary>
    Public Function SetUnitPrice(lineId As Integer, unitPrice As Decimal) As ModernPosOperationResult Implements IModernPosTransactionService.SetUnitPrice
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        If unitPrice <= 0D Then Return ModernPosOperationResult.Fail("Unit price must be greater than zero.", True)
        Dim line = FindLine(lineId)
        If line Is Nothing Then Return ModernPosOperationResult.Fail("Select a cart line first.", True)
        If IsReturnLine(line) Then Return ModernPosOperationResult.Fail("Return lines are locked. Void the return line and restart the return if needed.", True)
        line.UnitPrice = unitPrice
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Updated price for " & line.DisplayName, line, True)
    End Function

    ''' <summary>
    ''' Turns a desired line net amount into a unit price. The existing discount is cleared so it is
    ''' not taken off the new net a second time.
    ''' </summary>
    Public Function SetNetPrice(lineId As Integer, netPrice As Decimal) As ModernPosOperationResult Implements IModernPosTransactionService.SetNetPrice
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        If netPrice <= 0D Then Return ModernPosOperationResult.Fail("Net price must be greater than zero.", True)
        Dim line = FindLine(lineId)
        If line Is Nothing Then Return ModernPosOperationResult.Fail("Select a cart line first.", True)
        If IsReturnLine(line) Then Return ModernPosOperationResult.Fail("Return lines are locked. Void the return line and restart the return if needed.", True)
        ' Guards the division below; a quantity of zero or less would otherwise divide by zero or
        ' flip the sign of the price.
        If line.Quantity <= 0D Then Return ModernPosOperationResult.Fail("Line quantity is not valid.", True)
        ' For example, a net of 10 over a quantity of 3 gives 3.333..., which RoundCurrency
        ' rounds, so UnitPrice times Quantity can differ slightly from the net that was asked for.
        line.UnitPrice = ModernPosTotalsService.RoundCurrency(netPrice / line.Quantity)
        line.DiscountAmount = 0D
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Updated net price for " & line.DisplayName, line, True)
    End Function

    ''' <summary>
    ''' Sets an absolute discount amount on a line, replacing any previous one; only negative
    ''' amounts are refused here.
    ''' </summary>
    Public Function ApplyLineDiscount(lineId As Integer, discountAmount As Decimal) As ModernPosOperationResult Implements IModernPosTransactionService.ApplyLineDiscount
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        If discountAmount < 0D Then Return ModernPosOperationResult.Fail("Discount cannot be negative.", True)
        Dim line = FindLine(lineId)
        If line Is Nothing Then Return ModernPosOperationResult.Fail("Select a cart line first.", True)
        If IsReturnLine(line) Then Return ModernPosOperationResult.Fail("Return lines are locked. Void the return line and restart the return if needed.", True)
        ' Promoted lines take their pricing from the promotion named by PromotionDocRef, so manual
        ' discounts are refused for them.
        If line.IsPromoted Then Return ModernPosOperationResult.Fail("Promoted lines cannot be discounted manually.", True)
        line.DiscountAmount = discountAmount
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Updated discount for " & line.DisplayName, line, True)
    End Function

    ''' <summary>
    ''' Removes a line and, when the bill keeps a VoidTrans list, records the line's transaction as
    ''' voided. This is the only edit that also accepts return lines, which is how a locked return
    ''' line is taken out.
    ''' </summary>
    Public Function VoidLine(lineId As Integer) As ModernPosOperationResult Implements IModernPosTransactionService.VoidLine
        Dim mutate = EnsureCanMutate()
        If Not mutate.Success Then Return mutate
        Dim line = FindLine(lineId)
        If line Is Nothing Then Return ModernPosOperationResult.Fail("Select a cart line before void.", True)
        billState.Lines.Remove(line)
        ' Lines created by AddItem carry the empty BillTransaction made in CreateLine, so their
        ' void record holds only the void fields set here plus that object's defaults.
        If billState.Bill IsNot Nothing AndAlso billState.Bill.VoidTrans IsNot Nothing AndAlso line.Transaction IsNot Nothing Then
            line.Transaction.TranType = "V"
            line.Transaction.voidUserID = If(billState.Session Is Nothing, "", billState.Session.UserId)
            line.Transaction.voidUserName = If(billState.Session Is Nothing, "", billState.Session.UserName)
            line.Transaction.voidPosId = If(billState.Session Is Nothing, "", billState.Session.PosId)
            ' Each void field falls back to an empty string when there is no session; the shift id
            ' is stored as text.
            line.Transaction.voidShiftID = If(billState.Session Is Nothing, "", billState.Session.ShiftId.ToString())
            line.Transaction.voidTime = DateTime.Now
            billState.Bill.VoidTrans.Add(line.Transaction)
        End If
        totalsService.Recalculate(billState)
        Return ModernPosOperationResult.Ok("Voided " & line.DisplayName, line, True)
    End Function

    ''' <summary>
    ''' Finds a line an item can merge into. Serial items, packages and items with components always
    ''' get their own line, and merging happens only when LegacySettings.GroupingItems is on.
    ''' </summary>
    Private Function FindMergeableLine(item As ModernPosItemModel, unitPrice As Decimal) As ModernPosTransactionLineModel
        If item Is Nothing Then Return Nothing
        If Not String.IsNullOrWhiteSpace(item.Serial) Then Return Nothing
        If item.PackageComponents IsNot Nothing AndAlso item.PackageComponents.Count > 0 Then Return Nothing
        If String.Equals(item.StockType, "Package Item", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        If billState.Session Is Nothing OrElse billState.Session.LegacySettings Is Nothing OrElse Not billState.Session.LegacySettings.GroupingItems Then Return Nothing

        ' Nothing and an empty promotion reference are treated as equal, as are Nothing and empty
        ' batch references below.
        Dim promotionDocRef = If(item.PromotionDocRef, "")
        ' Only plain top-level sale lines merge: not returns, not package children (SubTranId 0),
        ' not discounted and not open-price. A line created with a nonzero
        ' DefaultLineDiscountAmount therefore never receives later additions.
        Return billState.Lines.FirstOrDefault(Function(line) _
            line.Item IsNot Nothing AndAlso _
            Not IsReturnLine(line) AndAlso _
            String.Equals(line.Item.Code, item.Code, StringComparison.OrdinalIgnoreCase) AndAlso _
            String.Equals(line.Barcode, item.Barcode, StringComparison.OrdinalIgnoreCase) AndAlso _
            line.UnitPrice = unitPrice AndAlso _
            line.SubTranId = 0 AndAlso _
            line.TaxHeaderId = item.TaxHeaderId AndAlso _
            String.Equals(If(line.PromotionDocRef, ""), promotionDocRef, StringComparison.OrdinalIgnoreCase) AndAlso _
            String.Equals(If(line.BatchRef, ""), If(item.BatchRef, ""), StringComparison.OrdinalIgnoreCase) AndAlso _
            line.DiscountAmount = 0D AndAlso _
            Not line.IsOpenPrice)
    End Function

    ''' <summary>
    ''' Returns the first line with this id; lines imported with a TranId of 0 or less all get
    ''' LineId 1, and only the first of them is reachable here.
    ''' </summary>
    Private Function FindLine(lineId As Integer) As ModernPosTransactionLineModel
        Return billState.Lines.FirstOrDefault(Function(line) line.LineId = lineId)
    End Function

    ''' <summary>
    ''' Builds a new sale line from a catalog item with quantity 0, taking the next line id and
    ''' numbering any package children after it. Blank item fields fall back to the values on
    ''' SourceItem.
    ''' </summary>
    Private Function CreateLine(item As ModernPosItemModel, unitPrice As Decimal) As ModernPosTransactionLineModel
        Dim sourceItem = item.SourceItem
        ' Factor falls back from the item to its source item, then to 1, so it is always positive:
        ' an item factor of 0 with a source factor of 12 gives 12.
        Dim itemFactor = If(item.Factor > 0D, item.Factor, If(sourceItem IsNot Nothing AndAlso sourceItem.Factor > 0D, sourceItem.Factor, 1D))
        Dim avgCost = If(sourceItem Is Nothing, item.AvgCost, sourceItem.AvgCost)
        Dim buyPrice = If(sourceItem Is Nothing, item.BuyPrice, sourceItem.BuyPrice)
        ' Cost follows the configured cost method: buy price for the standard or buy-price
        ' methods, average cost for every other method.
        Dim cost = SelectLegacyCost(avgCost, buyPrice)
        Dim itemStockType = If(String.IsNullOrWhiteSpace(item.StockType), If(sourceItem Is Nothing, "", sourceItem.StockType), item.StockType)
        Dim promotionDocRef = If(String.IsNullOrWhiteSpace(item.PromotionDocRef) AndAlso sourceItem IsNot Nothing, sourceItem.PromotionDocRef, item.PromotionDocRef)
        ' The id is taken before the children are numbered, so a parent always has a lower id than
        ' the children numbered for it here.
        Dim newLineId = billState.NextLineId
        billState.NextLineId += 1
        ' IsOpenPrice is also true when the catalog price is 0 or less, even if a positive
        ' override was used, which keeps such lines out of merging.
        Dim line = New ModernPosTransactionLineModel() With {
            .LineId = newLineId,
            .Item = item,
            .Transaction = New LanriDex.BillTransaction(),
            .ItemCode = item.Code,
            .Barcode = item.Barcode,
            .SourceBarcode = item.Barcode,
            .Unit = item.Unit,
            .UnitName = item.UnitName,
            .EnglishUnitName = If(String.IsNullOrWhiteSpace(item.EnglishUnitName), item.UnitName, item.EnglishUnitName),
            .ArabicUnitName = If(String.IsNullOrWhiteSpace(item.ArabicUnitName), item.UnitName, item.ArabicUnitName),
            .Quantity = 0D,
            .UnitPrice = unitPrice,
            .DiscountAmount = item.DefaultLineDiscountAmount,
            .Factor = itemFactor,
            .AvgCost = avgCost,
            .Cost = cost,
            .BuyPrice = buyPrice,
            .SelectedCostMethod = CurrentCostMethod(),
            .TaxHeaderId = item.TaxHeaderId,
            .TaxPercentage = item.TaxPercentage,
            .TaxList = item.TaxList,
            .TaxValues = item.TaxValues,
            .VatCategory = item.VatCategory,
            .VatIncluded = item.VatIncluded,
            .StockType = itemStockType,
            .ModifierGroupId = If(item.ModifierGroupId > 0, item.ModifierGroupId, If(sourceItem Is Nothing, 0, sourceItem.ModifireGroupId)),
            .PromotionDocRef = If(promotionDocRef, ""),
            .BatchRef = If(String.IsNullOrWhiteSpace(item.BatchRef) AndAlso sourceItem IsNot Nothing, sourceItem.BatchRef, item.BatchRef),
            .ExpireDate = item.ExpireDate,
            .ProductionDate = item.ProductionDate,
            .Serial = item.Serial,
            .SerialWarrantyDays = item.SerialWarrantyDays,
            .Leasing = item.Leasing OrElse (sourceItem IsNot Nothing AndAlso sourceItem.Leasing),
            .BookRef = item.BookRef,
            .SalesLessStock = item.SalesLessStock OrElse (sourceItem IsNot Nothing AndAlso sourceItem.SalesLessStock),
            .SalesLessCost = item.SalesLessCost OrElse (sourceItem IsNot Nothing AndAlso sourceItem.SalesLessCost),
            .ForceBatchRef = item.ForceBatchRef OrElse (sourceItem IsNot Nothing AndAlso sourceItem.ForceBatchRef),
            .IsPromoted = Not String.IsNullOrWhiteSpace(promotionDocRef),
            .TranType = "SA",
            .IsOpenPrice = item.IsOpenPrice OrElse item.Price <= 0D,
            .OnHand = item.OnHand,
            .IsWeightedItem = String.Equals(itemStockType, "Weighed", StringComparison.OrdinalIgnoreCase),
            .IsPackageItem = String.Equals(itemStockType, "Package Item", StringComparison.OrdinalIgnoreCase),
            .IsModifierItem = (item.ModifierGroupId > 0) OrElse (sourceItem IsNot Nothing AndAlso sourceItem.ModifireGroupId > 0),
            .PackageComponents = ClonePackageComponents(item.PackageComponents)
        }

        ' Children are linked to the parent through SubTranId, and those without an id are
        ' numbered in order: with NextLineId at 5 the parent takes 5, two unnumbered children take
        ' 6 and 7, and NextLineId ends at 8.
        If line.PackageComponents IsNot Nothing Then
            For Each child In line.PackageComponents
                If child Is Nothing Then Continue For
                ' The components were copied by ClonePackageComponents, so these assignments do
                ' not touch the component objects held by the item.
                child.SubTranId = line.LineId
                If child.TranId <= 0 Then
                    child.TranId = billState.NextLineId
                    billState.NextLineId += 1
                End If
                If String.IsNullOrWhiteSpace(child.TranType) Then child.TranType = "SA"
            Next
        End If

        Return line
    End Function

    ''' <summary>
    ''' Rebuilds a cart line from a stored held transaction, keeping its stored amounts rather than
    ''' recomputing them, and fills cost and stock flags from the matching catalog item when one is
    ''' found.
    ''' </summary>
    Private Shared Function CreateLineFromHeldTransaction(tran As LanriDex.BillTransaction) As ModernPosTransactionLineModel
        If tran Is Nothing Then Return Nothing
        Dim source = FindSourceItem(tran.ItemCode, tran.Barcode)
        Dim item = CreateItemFromHeldTransaction(tran, source)
        ' The stored TranId becomes the line id so package children, whose SubTranId points at it,
        ' stay linked; ids of 0 or less become 1.
        Dim lineId = If(tran.TranId > 0, tran.TranId, 1)
        ' The line owns a cloned transaction so later edits and voids do not change the bill it
        ' came from; if Clone returns Nothing, the original object is used.
        Dim transaction = tran.Clone()
        If transaction Is Nothing Then transaction = tran

        ' NetAmount takes NetPrice when it is positive, otherwise TotalPrice; the held TranType is
        ' kept and defaults to "SA" when blank.
        Dim line = New ModernPosTransactionLineModel() With {
            .LineId = lineId,
            .Item = item,
            .Transaction = transaction,
            .ItemCode = SafeText(tran.ItemCode),
            .Barcode = SafeText(tran.Barcode),
            .SourceBarcode = SafeText(tran.Barcode),
            .Unit = SafeText(tran.Unit),
            .UnitName = If(String.IsNullOrWhiteSpace(SafeText(tran.enUnitName)), SafeText(tran.Unit), SafeText(tran.enUnitName)),
            .EnglishUnitName = SafeText(tran.enUnitName),
            .ArabicUnitName = SafeText(tran.arUnitName),
            .Quantity = SafeDecimal(tran.Qty),
            .UnitPrice = SafeDecimal(tran.UnitPrice),
            .GrossAmount = SafeDecimal(tran.Gross),
            .DiscountAmount = SafeDecimal(tran.Discount),
            .NetAmount = If(SafeDecimal(tran.NetPrice) > 0D, SafeDecimal(tran.NetPrice), SafeDecimal(tran.TotalPrice)),
            .VatAmount = SafeDecimal(tran.VatAmt),
            .Factor = If(SafeDecimal(tran.Factor) > 0D, SafeDecimal(tran.Factor), 1D),
            .Cost = SafeDecimal(tran.Cost),
            .TaxHeaderId = tran.TaxHeaderId,
            .TaxPercentage = SafeDecimal(tran.TaxPercentage),
            .TaxList = SafeText(tran.TaxList),
            .TaxValues = SafeText(tran.TaxValues),
            .VatCategory = SafeText(tran.vatCategory),
            .VatIncluded = TextEquals(tran.VatMode, "I"),
            .StockType = SafeText(tran.ItemType),
            .PromotionDocRef = SafeText(tran.PromotionDocRef),
            .BatchRef = SafeText(tran.BatchRef),
            .ExpireDate = tran.expDate,
            .ProductionDate = tran.proDate,
            .Serial = SafeText(tran.Serial),
            .Leasing = tran.Leasing,
            .BookRef = SafeText(tran.BookRef),
            .SubTranId = tran.SubTranId,
            .SalesRep = SafeText(tran.SalesRep),
            .SalesMan = SafeText(tran.SalesMan),
            .RepPercentage = SafeDecimal(tran.RepPerc),
            .CommissionAmount = SafeDecimal(tran.CommissionAmt),
            .TranType = If(String.IsNullOrWhiteSpace(SafeText(tran.TranType)), "SA", SafeText(tran.TranType)),
            .ReturnFrom = SafeText(tran.ReturnFrom),
            .LineNote = SafeText(tran.itemNote),
            .IsPromoted = tran.Promoted OrElse Not String.IsNullOrWhiteSpace(SafeText(tran.PromotionDocRef)),
            .IsOpenPrice = item IsNot Nothing AndAlso item.IsOpenPrice,
            .OnHand = If(item Is Nothing, 0D, item.OnHand),
            .IsWeightedItem = TextEquals(SafeText(tran.ItemType), "Weighed"),
            .IsPackageItem = TextEquals(SafeText(tran.ItemType), "Package Item"),
            .PackageComponents = MapPackageComponents(tran.Modifires, lineId)
        }

        ' Catalog values for cost, buy price, stock flags and modifier group replace what the
        ' transaction does not carry; without a catalog match they keep their defaults.
        If source IsNot Nothing Then
            line.AvgCost = source.AvgCost
            line.BuyPrice = source.BuyPrice
            line.SalesLessStock = source.SalesLessStock
            line.SalesLessCost = source.SalesLessCost
            line.ForceBatchRef = source.ForceBatchRef
            line.ModifierGroupId = source.ModifireGroupId
        End If

        Return line
    End Function

    ''' <summary>
    ''' Builds a negative "SR" line mirroring one sold transaction. Amounts are forced to a negative
    ''' sign regardless of how they were stored, while unit price and discount stay positive.
    ''' </summary>
    Private Shared Function CreateReturnLineFromSourceTransaction(sourceTran As LanriDex.BillTransaction, sourceBill As LanriDex.BillMasterModel, newLineId As Integer) As ModernPosTransactionLineModel
        If sourceTran Is Nothing OrElse sourceBill Is Nothing OrElse sourceBill.Bill Is Nothing Then Return Nothing

        Dim source = FindSourceItem(sourceTran.ItemCode, sourceTran.Barcode)
        Dim item = CreateItemFromHeldTransaction(sourceTran, source)
        Dim transaction = sourceTran.Clone()
        If transaction Is Nothing Then transaction = New LanriDex.BillTransaction()

        ' The branch for the return reference comes from the source bill, or from Code.Branch_Code
        ' when the bill has none.
        Dim branchCode = SafeText(sourceBill.Bill.branchCode)
        If String.IsNullOrWhiteSpace(branchCode) Then branchCode = SafeCodeBranchCode()
        ' The reference ties the line to its source as bill number, branch and transaction id
        ' joined by "|": bill "1001", branch "01" and TranId 3 give "1001|01|3".
        Dim returnFrom = SafeText(sourceBill.Bill.BillNo) & "|" & branchCode & "|" & sourceTran.TranId.ToString()
        ' Abs before negating makes the sign independent of the stored one: a source quantity of 2
        ' or of -2 both become -2.
        Dim returnQuantity = Math.Abs(SafeDecimal(sourceTran.Qty)) * -1D
        Dim sourceDiscount = Math.Abs(SafeDecimal(sourceTran.Discount))
        Dim sourceNetPrice = SafeDecimal(sourceTran.NetPrice)
        ' Only an exact zero falls back to TotalPrice here, whereas held import needs a positive
        ' NetPrice; the value is made negative below either way.
        If sourceNetPrice = 0D Then sourceNetPrice = SafeDecimal(sourceTran.TotalPrice)

        ' SubTranId is 0, so each return line is top-level, and its components point to it via
        ' MapReturnPackageComponents. Commission is negated without Abs, so a stored negative
        ' commission turns positive.
        Dim line = New ModernPosTransactionLineModel() With {
            .LineId = newLineId,
            .Item = item,
            .Transaction = transaction,
            .ItemCode = SafeText(sourceTran.ItemCode),
            .Barcode = SafeText(sourceTran.Barcode),
            .SourceBarcode = SafeText(sourceTran.Barcode),
            .Unit = SafeText(sourceTran.Unit),
            .UnitName = If(String.IsNullOrWhiteSpace(SafeText(sourceTran.enUnitName)), SafeText(sourceTran.Unit), SafeText(sourceTran.enUnitName)),
            .EnglishUnitName = SafeText(sourceTran.enUnitName),
            .ArabicUnitName = SafeText(sourceTran.arUnitName),
            .Quantity = returnQuantity,
            .UnitPrice = Math.Abs(SafeDecimal(sourceTran.UnitPrice)),
            .GrossAmount = Math.Abs(SafeDecimal(sourceTran.Gross)) * -1D,
            .DiscountAmount = sourceDiscount,
            .NetAmount = Math.Abs(sourceNetPrice) * -1D,
            .VatAmount = Math.Abs(SafeDecimal(sourceTran.VatAmt)) * -1D,
            .Factor = If(SafeDecimal(sourceTran.Factor) > 0D, SafeDecimal(sourceTran.Factor), 1D),
            .Cost = SafeDecimal(sourceTran.Cost),
            .TaxHeaderId = sourceTran.TaxHeaderId,
            .TaxPercentage = SafeDecimal(sourceTran.TaxPercentage),
            .TaxList = SafeText(sourceTran.TaxList),
            .TaxValues = SafeText(sourceTran.TaxValues),
            .VatCategory = SafeText(sourceTran.vatCategory),
            .VatIncluded = TextEquals(sourceTran.VatMode, "I"),
            .StockType = SafeText(sourceTran.ItemType),
            .PromotionDocRef = SafeText(sourceTran.PromotionDocRef),
            .BatchRef = SafeText(sourceTran.BatchRef),
            .ExpireDate = sourceTran.expDate,
            .ProductionDate = sourceTran.proDate,
            .Serial = SafeText(sourceTran.Serial),
            .Leasing = sourceTran.Leasing,
            .BookRef = SafeText(sourceTran.BookRef),
            .SubTranId = 0,
            .SalesRep = SafeText(sourceTran.SalesRep),
            .SalesMan = SafeText(sourceTran.SalesMan),
            .RepPercentage = SafeDecimal(sourceTran.RepPerc),
            .CommissionAmount = SafeDecimal(sourceTran.CommissionAmt) * -1D,
            .TranType = "SR",
            .ReturnFrom = returnFrom,
            .LineNote = SafeText(sourceTran.itemNote),
            .IsPromoted = sourceTran.Promoted OrElse Not String.IsNullOrWhiteSpace(SafeText(sourceTran.PromotionDocRef)),
            .IsOpenPrice = item IsNot Nothing AndAlso item.IsOpenPrice,
            .OnHand = If(item Is Nothing, 0D, item.OnHand),
            .IsWeightedItem = TextEquals(SafeText(sourceTran.ItemType), "Weighed"),
            .IsPackageItem = TextEquals(SafeText(sourceTran.ItemType), "Package Item"),
            .PackageComponents = MapReturnPackageComponents(sourceTran.Modifires, newLineId)
        }

        If source IsNot Nothing Then
            line.AvgCost = source.AvgCost
            line.BuyPrice = source.BuyPrice
            line.SalesLessStock = source.SalesLessStock
            line.SalesLessCost = source.SalesLessCost
            line.ForceBatchRef = source.ForceBatchRef
            line.ModifierGroupId = source.ModifireGroupId
        End If

        Return line
    End Function

    ''' <summary>
    ''' Builds the item model a held or returned line refers to, from the transaction's stored
    ''' fields, with catalog data layered on top when a source item is found.
    ''' </summary>
    Private Shared Function CreateItemFromHeldTransaction(tran As LanriDex.BillTransaction, source As LanriDex.Inventory.ItemMasterModel) As ModernPosItemModel
        Dim item = New ModernPosItemModel() With {
            .Code = SafeText(tran.ItemCode),
            .Barcode = SafeText(tran.Barcode),
            .Name = SafeText(tran.ItemEnName),
            .ArabicName = SafeText(tran.ItemArName),
            .Unit = SafeText(tran.Unit),
            .UnitName = If(String.IsNullOrWhiteSpace(SafeText(tran.enUnitName)), SafeText(tran.Unit), SafeText(tran.enUnitName)),
            .EnglishUnitName = SafeText(tran.enUnitName),
            .ArabicUnitName = SafeText(tran.arUnitName),
            .Price = SafeDecimal(tran.UnitPrice),
            .Factor = If(SafeDecimal(tran.Factor) > 0D, SafeDecimal(tran.Factor), 1D),
            .StockType = SafeText(tran.ItemType),
            .TaxHeaderId = tran.TaxHeaderId,
            .TaxPercentage = SafeDecimal(tran.TaxPercentage),
            .TaxList = SafeText(tran.TaxList),
            .TaxValues = SafeText(tran.TaxValues),
            .VatCategory = SafeText(tran.vatCategory),
            .VatIncluded = TextEquals(tran.VatMode, "I"),
            .BatchRef = SafeText(tran.BatchRef),
            .PromotionDocRef = SafeText(tran.PromotionDocRef),
            .IsPromoted = tran.Promoted OrElse Not String.IsNullOrWhiteSpace(SafeText(tran.PromotionDocRef)),
            .BookRef = SafeText(tran.BookRef),
            .Serial = SafeText(tran.Serial),
            .Leasing = tran.Leasing,
            .SourceItem = source
        }

        ' Stock, cost and open-price data exist only on the catalog item; without a match OnHand
        ' stays 0, and ValidateStock then lets the item through because SourceItem is Nothing.
        If source IsNot Nothing Then
            item.Caption = SafeText(source.Caption)
            item.GroupCode = SafeText(source.GroupCode)
            item.GroupName = SafeText(source.GroupName)
            item.PriceCode = SafeText(source.PriceCode)
            item.LocationCode = SafeText(source.Locn)
            item.AvgCost = source.AvgCost
            item.BuyPrice = source.BuyPrice
            item.OnHand = source.OnHand
            item.IsOpenPrice = source.IsOpenPrice
            item.SalesLessStock = source.SalesLessStock
            item.SalesLessCost = source.SalesLessCost
            item.ForceBatchRef = source.ForceBatchRef
            item.ModifierGroupId = source.ModifireGroupId
        End If

        Return item
    End Function

    ''' <summary>
    ''' Converts a held line's components to line-model children, keeping their TranIds; a child
    ''' with no parent link is attached to parentLineId, and a blank TranType becomes "SA".
    ''' </summary>
    Private Shared Function MapPackageComponents(components As IEnumerable(Of LanriDex.PackageItem), parentLineId As Integer) As List(Of ModernPosSelectedPackageComponentModel)
        Dim result As New List(Of ModernPosSelectedPackageComponentModel)()
        If components Is Nothing Then Return result

        For Each child In components
            If child Is Nothing Then Continue For
            result.Add(New ModernPosSelectedPackageComponentModel() With {
                .TranId = child.TranId,
                .SubTranId = If(child.SubTranId > 0, child.SubTranId, parentLineId),
                .PackageGroupName = SafeText(child.PackageGroupName),
                .ItemCode = SafeText(child.ItemCode),
                .Barcode = SafeText(child.Barcode),
                .Unit = SafeText(child.Unit),
                .ItemName = SafeText(child.ItemEnName),
                .ArabicName = SafeText(child.ItemArName),
                .Quantity = SafeDecimal(child.Qty),
                .UnitPrice = SafeDecimal(child.UnitPrice),
                .Factor = If(SafeDecimal(child.Factor) > 0D, SafeDecimal(child.Factor), 1D),
                .Cost = SafeDecimal(child.Cost),
                .SalesRep = SafeText(child.SalesRep),
                .RepPercentage = SafeDecimal(child.RepPerc),
                .SalesMan = SafeText(child.SalesMan),
                .Serial = SafeText(child.Serial),
                .TranType = If(String.IsNullOrWhiteSpace(SafeText(child.TranType)), "SA", SafeText(child.TranType))
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' Like MapPackageComponents but for returns: every child is attached to the new return line,
    ''' its quantity is forced negative and its type is set to "SR".
    ''' </summary>
    Private Shared Function MapReturnPackageComponents(components As IEnumerable(Of LanriDex.PackageItem), parentLineId As Integer) As List(Of ModernPosSelectedPackageComponentModel)
        Dim result As New List(Of ModernPosSelectedPackageComponentModel)()
        If components Is Nothing Then Return result

        For Each child In components
            If child Is Nothing Then Continue For
            result.Add(New ModernPosSelectedPackageComponentModel() With {
                .TranId = child.TranId,
                .SubTranId = parentLineId,
                .PackageGroupName = SafeText(child.PackageGroupName),
                .ItemCode = SafeText(child.ItemCode),
                .Barcode = SafeText(child.Barcode),
                .Unit = SafeText(child.Unit),
                .ItemName = SafeText(child.ItemEnName),
                .ArabicName = SafeText(child.ItemArName),
                .Quantity = Math.Abs(SafeDecimal(child.Qty)) * -1D,
                .UnitPrice = Math.Abs(SafeDecimal(child.UnitPrice)),
                .Factor = If(SafeDecimal(child.Factor) > 0D, SafeDecimal(child.Factor), 1D),
                .Cost = SafeDecimal(child.Cost),
                .SalesRep = SafeText(child.SalesRep),
                .RepPercentage = SafeDecimal(child.RepPerc),
                .SalesMan = SafeText(child.SalesMan),
                .Serial = SafeText(child.Serial),
                .TranType = "SR"
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' Copies each component into a new object so that the TranId and SubTranId assignments in
    ''' CreateLine do not change the components held by the catalog item; factor and TranType get
    ''' the same defaults as elsewhere.
    ''' </summary>
    Private Shared Function ClonePackageComponents(components As IEnumerable(Of ModernPosSelectedPackageComponentModel)) As List(Of ModernPosSelectedPackageComponentModel)
        Dim result As New List(Of ModernPosSelectedPackageComponentModel)()
        If components Is Nothing Then Return result

        For Each child In components
            If child Is Nothing Then Continue For
            result.Add(New ModernPosSelectedPackageComponentModel() With {
                .TranId = child.TranId,
                .SubTranId = child.SubTranId,
                .GroupId = child.GroupId,
                .PackageGroupName = child.PackageGroupName,
                .ItemCode = child.ItemCode,
                .Barcode = child.Barcode,
                .Unit = child.Unit,
                .ItemName = child.ItemName,
                .ArabicName = child.ArabicName,
                .Quantity = child.Quantity,
                .UnitPrice = child.UnitPrice,
                .Factor = If(child.Factor > 0D, child.Factor, 1D),
                .Cost = child.Cost,
                .AllowChangeQuantity = child.AllowChangeQuantity,
                .SalesRep = child.SalesRep,
                .RepPercentage = child.RepPercentage,
                .SalesMan = child.SalesMan,
                .Serial = child.Serial,
                .TranType = If(String.IsNullOrWhiteSpace(child.TranType), "SA", child.TranType)
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' The three method names are compared case-insensitively; any other or unknown name selects
    ''' average cost.
    ''' </summary>
    Private Function SelectLegacyCost(avgCost As Decimal, buyPrice As Decimal) As Decimal
        Dim method = CurrentCostMethod()
        Return If(method.Equals("Standerd Cost", StringComparison.OrdinalIgnoreCase) _
            OrElse method.Equals("Standard Cost", StringComparison.OrdinalIgnoreCase) _
            OrElse method.Equals("Buy Price", StringComparison.OrdinalIgnoreCase), buyPrice, avgCost)
    End Function

    ''' <summary>
    ''' Falls back to "Average Cost" when there is no session, no settings or a blank value, and
    ''' trims the setting so stray spaces do not defeat the comparisons in SelectLegacyCost.
    ''' </summary>
    Private Function CurrentCostMethod() As String
        If billState Is Nothing OrElse billState.Session Is Nothing OrElse billState.Session.LegacySettings Is Nothing Then Return "Average Cost"
        Dim method = billState.Session.LegacySettings.CostMethod
        If String.IsNullOrWhiteSpace(method) Then Return "Average Cost"
        Return method.Trim()
    End Function

    ''' <summary>
    ''' Shared gate for every line edit; success carries no payload, and callers only test Success.
    ''' </summary>
    Private Function EnsureCanMutate() As ModernPosOperationResult
        If billState.Session Is Nothing OrElse Not billState.Session.IsShiftOpen Then
            Return ModernPosOperationResult.Fail("No open POS shift. Open a shift before adding or editing items.", True)
        End If
        Return ModernPosOperationResult.Ok("", Nothing, True)
    End Function

    ''' <summary>
    ''' Allows the quantity unless every check applies: the item has a catalog source, that source
    ''' does not allow selling below stock, the session blocks no-stock sales, the type is
    ''' stock-controlled and there is no serial.
    ''' </summary>
    Private Function ValidateStock(item As ModernPosItemModel, requestedQuantity As Decimal) As ModernPosOperationResult
        If item Is Nothing OrElse item.SourceItem Is Nothing Then Return ModernPosOperationResult.Ok("", Nothing, True)
        If item.SourceItem.SalesLessStock Then Return ModernPosOperationResult.Ok("", Nothing, True)
        If Not ShouldBlockNoStockSales() Then Return ModernPosOperationResult.Ok("", Nothing, True)
        If Not IsStockControlled(item.StockType) Then Return ModernPosOperationResult.Ok("", Nothing, True)
        If Not String.IsNullOrWhiteSpace(item.Serial) Then Return ModernPosOperationResult.Ok("", Nothing, True)
        ' Compared against OnHand as loaded with the item, not as reduced by other cart lines:
        ' with 4 on hand, 5 requested fails with "Available: 4".
        If item.OnHand >= requestedQuantity Then Return ModernPosOperationResult.Ok("", Nothing, True)
        Return ModernPosOperationResult.Fail("Insufficient stock for " & item.DisplayName & ". Available: " & item.OnHand.ToString("0.##"), True)
    End Function

    ''' <summary>
    ''' Missing state or session counts as not blocking.
    ''' </summary>
    Private Function ShouldBlockNoStockSales() As Boolean
        Return billState IsNot Nothing AndAlso billState.Session IsNot Nothing AndAlso billState.Session.BlockSalesNoStock
    End Function

    ''' <summary>
    ''' Blank, "Service" and "Package Item" types are not stock-controlled; every other type,
    ''' "Weighed" included, is.
    ''' </summary>
    Private Shared Function IsStockControlled(stockType As String) As Boolean
        If String.IsNullOrWhiteSpace(stockType) Then Return False
        Dim normalized = stockType.Trim()
        If normalized.Equals("Service", StringComparison.OrdinalIgnoreCase) Then Return False
        If normalized.Equals("Package Item", StringComparison.OrdinalIgnoreCase) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Returns a clone when Clone succeeds; when it throws or returns Nothing, the same object
    ''' comes back, so callers cannot rely on getting a separate copy.
    ''' </summary>
    Private Shared Function SafeCloneBill(bill As LanriDex.BillMasterModel) As LanriDex.BillMasterModel
        If bill Is Nothing Then Return New LanriDex.BillMasterModel()
        Try
            Dim cloned = bill.Clone()
            If cloned IsNot Nothing Then Return cloned
        Catch
        End Try
        Return bill
    End Function

    ''' <summary>
    ''' Replaces each Nothing member with an empty object or list so later code can add to them
    ''' directly; existing lists are left as they are.
    ''' </summary>
    Private Shared Sub EnsureBillCollections(bill As LanriDex.BillMasterModel)
        If bill Is Nothing Then Return
        If bill.Bill Is Nothing Then bill.Bill = New LanriDex.BillInfo()
        If bill.Customer Is Nothing Then bill.Customer = New LanriDex.CustomerMaster()
        If bill.TranList Is Nothing Then bill.TranList = New List(Of LanriDex.BillTransaction)()
        If bill.PackageList Is Nothing Then bill.PackageList = New List(Of LanriDex.PackageItem)()
        If bill.KidsList Is Nothing Then bill.KidsList = New List(Of LanriDex.KidsTransaction)()
        If bill.LeasingList Is Nothing Then bill.LeasingList = New List(Of LanriDex.LeasingTransaction)()
        If bill.PaymentList Is Nothing Then bill.PaymentList = New List(Of LanriDex.PaymentDetail)()
        If bill.VoidTrans Is Nothing Then bill.VoidTrans = New List(Of LanriDex.BillTransaction)()
    End Sub

    ''' <summary>
    ''' Copies order mode, location and customer from a bill into the session.
    ''' </summary>
    Private Shared Sub UpdateSessionFromBill(session As ModernPosSessionContext, bill As LanriDex.BillMasterModel)
        If session Is Nothing OrElse bill Is Nothing OrElse bill.Bill Is Nothing Then Return
        ' The order mode id is always overwritten, becoming 0 when missing or unconvertible, while
        ' the names, location and customer change only for non-blank values.
        session.OrderModeId = SafeInteger(bill.Bill.orderMode)
        If Not String.IsNullOrWhiteSpace(SafeText(bill.Bill.orderModeEnName)) Then session.OrderModeName = SafeText(bill.Bill.orderModeEnName)
        If Not String.IsNullOrWhiteSpace(SafeText(bill.Bill.LocCode)) Then session.LocationCode = SafeText(bill.Bill.LocCode)
        If bill.Customer IsNot Nothing Then
            If Not String.IsNullOrWhiteSpace(SafeText(bill.Customer.CustomerCode)) Then session.CustomerCode = SafeText(bill.Customer.CustomerCode)
            If Not String.IsNullOrWhiteSpace(SafeText(bill.Customer.Name)) Then session.CustomerName = SafeText(bill.Customer.Name)
        End If
    End Sub

    ''' <summary>
    ''' Held lines are imported unless voided ("V"), package children (which travel inside their
    ''' parent's components), or with a quantity of 0 or less.
    ''' </summary>
    Private Shared Function ShouldImportTransaction(tran As LanriDex.BillTransaction) As Boolean
        If tran Is Nothing Then Return False
        If TextEquals(SafeText(tran.TranType), "V") Then Return False
        If tran.SubTranId > 0 Then Return False
        If SafeDecimal(tran.Qty) <= 0D Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Only top-level "SA" lines with a positive quantity that are not already in the returned set
    ''' can be returned; returned, void and other types are skipped.
    ''' </summary>
    Private Shared Function ShouldReturnSourceTransaction(tran As LanriDex.BillTransaction, returnedIds As HashSet(Of Integer)) As Boolean
        If tran Is Nothing Then Return False
        If Not TextEquals(SafeText(tran.TranType), "SA") Then Return False
        If tran.SubTranId > 0 Then Return False
        If SafeDecimal(tran.Qty) <= 0D Then Return False
        If returnedIds IsNot Nothing AndAlso returnedIds.Contains(tran.TranId) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Counts top-level sale lines without the quantity or already-returned tests that
    ''' ShouldReturnSourceTransaction applies.
    ''' </summary>
    Private Shared Function CountReturnableSourceLines(transactions As IEnumerable(Of LanriDex.BillTransaction)) As Integer
        If transactions Is Nothing Then Return 0
        Dim count = 0
        For Each tran In transactions
            If tran IsNot Nothing AndAlso tran.SubTranId = 0 AndAlso TextEquals(SafeText(tran.TranType), "SA") Then count += 1
        Next
        Return count
    End Function

    ''' <summary>
    ''' "SR" marks return lines, compared trimmed and case-insensitively; the edit methods refuse to
    ''' change such lines.
    ''' </summary>
    Private Shared Function IsReturnLine(line As ModernPosTransactionLineModel) As Boolean
        Return line IsNot Nothing AndAlso TextEquals(line.TranType, "SR")
    End Function

    ''' <summary>
    ''' Looks up the catalog item matching either the code or the barcode, skipping blank keys; the
    ''' first match in list order wins, and any exception yields Nothing.
    ''' </summary>
    Private Shared Function FindSourceItem(itemCode As String, barcode As String) As LanriDex.Inventory.ItemMasterModel
        Try
            Dim items = Code.ItemMasterList
            If items Is Nothing Then Return Nothing
            Dim codeText = SafeText(itemCode)
            Dim barcodeText = SafeText(barcode)
            ' A code match and a barcode match rank equally, so an item matching only the barcode
            ' can be returned before one further down the list that matches the code.
            Return items.FirstOrDefault(Function(item)
                                            If item Is Nothing Then Return False
                                            Return (Not String.IsNullOrWhiteSpace(codeText) AndAlso String.Equals(SafeText(item.Code), codeText, StringComparison.OrdinalIgnoreCase)) OrElse
                                                   (Not String.IsNullOrWhiteSpace(barcodeText) AndAlso String.Equals(SafeText(item.Barcode), barcodeText, StringComparison.OrdinalIgnoreCase))
                                        End Function)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nothing and DBNull become "", other values are converted and trimmed, and a failed
    ''' conversion also gives "".
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
        Try
            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Nothing, DBNull and values that cannot convert all become 0, so a bad amount reads as zero
    ''' instead of throwing.
    ''' </summary>
    Private Shared Function SafeDecimal(value As Object) As Decimal
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
            Return Convert.ToDecimal(value)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Same rules as SafeDecimal for integers; values outside the Int32 range also give 0.
    ''' </summary>
    Private Shared Function SafeInteger(value As Object) As Integer
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
            Return Convert.ToInt32(value)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Any exception while reading Code.Branch_Code gives "", as does a Nothing value.
    ''' </summary>
    Private Shared Function SafeCodeBranchCode() As String
        Try
            Return If(Code.Branch_Code, "")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Treats Nothing as "" and ignores surrounding spaces and case, so " sa " equals "SA".
    ''' </summary>
    Private Shared Function TextEquals(left As String, right As String) As Boolean
        Return String.Equals(If(left, "").Trim(), If(right, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function
End Class
End Namespace
