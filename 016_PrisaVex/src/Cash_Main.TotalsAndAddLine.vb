' Keeps the point-of-sale bill's running totals and adds sale and return lines to the current
' bill. Update_Total_Info sums the transaction lines, applies or removes the automatic customer
' discount adjustment, and passes the sums to SyncPosBillTotalsFromAdjustments, which writes the
' labels, the collect button and the bill header. Add_Line checks the shift, the transaction type
' and the tax header, then either merges the item into a matching line or adds a new one after a
' stock check. Get_Barcode_Details resolves a scanned code against the cached item master,
' including weighed codes that carry a two-character department prefix. CurrentBill,
' BindingTranList, shift_id and the updatingTotalInfo flag are shared by these methods, and the
' line IDs come from a static counter in GenerateTranId.
Imports LanriDex
Imports GreenTechConnections
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports MaxBootstrapWinFormsControls
Imports PrisaVex.BerryQrCodeWood
Imports GreenTechPrint
Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Fills in defaults on each document adjustment. Only blank or zero fields are written, so
    ''' running it again leaves the list unchanged. It does nothing when there is no bill or no
    ''' adjustment list, and it skips Nothing entries.
    ''' </summary>
    Private Sub NormalizePosDocumentAdjustmentMetadata()
        If CurrentBill Is Nothing OrElse CurrentBill.DocumentAdjustments Is Nothing Then
            Exit Sub
        End If

        ' The type and reference are looked up once and given to every adjustment that lacks them.
        Dim adjustmentType = GetPosDocumentAdjustmentType()
        Dim adjustmentRef = GetPosDocumentAdjustmentRef()

        For Each adjustment In CurrentBill.DocumentAdjustments
            If adjustment Is Nothing Then
                Continue For
            End If

            If String.IsNullOrWhiteSpace(adjustment.DocSide) Then adjustment.DocSide = PosDocumentAdjustmentSide
            If String.IsNullOrWhiteSpace(adjustment.DocType) Then adjustment.DocType = adjustmentType
            If String.IsNullOrWhiteSpace(adjustment.DocRef) Then adjustment.DocRef = adjustmentRef
            If String.IsNullOrWhiteSpace(adjustment.ProcessingKind) Then adjustment.ProcessingKind = "DOCUMENT_ADJUSTMENT"
            ' An EffectSign of zero counts as unset. Discount adjustments get -1 and every other
            ' adjustment gets +1.
            If adjustment.EffectSign = 0 Then adjustment.EffectSign = If(IsPosDiscountAdjustment(adjustment), -1, 1)
            If String.IsNullOrWhiteSpace(adjustment.CalcMode) Then adjustment.CalcMode = "AMOUNT"
            If String.IsNullOrWhiteSpace(adjustment.CurrencyCode) Then adjustment.CurrencyCode = Default_Currency_Code
            ' A zero or negative rate is reset to 1.
            If adjustment.CurrencyRate <= 0D Then adjustment.CurrencyRate = 1D
            ' When one currency side is zero and the other is not, the value is copied as it
            ' stands, without CurrencyRate. For example, AmountLc 12.50 with AmountFc 0 gives
            ' AmountFc 12.50. When both sides are zero, both stay zero.
            If adjustment.AmountFc = 0D AndAlso adjustment.AmountLc <> 0D Then adjustment.AmountFc = adjustment.AmountLc
            If adjustment.AmountLc = 0D AndAlso adjustment.AmountFc <> 0D Then adjustment.AmountLc = adjustment.AmountFc
            If adjustment.TaxAmountFc = 0D AndAlso adjustment.TaxAmountLc <> 0D Then adjustment.TaxAmountFc = adjustment.TaxAmountLc
            If adjustment.TaxAmountLc = 0D AndAlso adjustment.TaxAmountFc <> 0D Then adjustment.TaxAmountLc = adjustment.TaxAmountFc
            If String.IsNullOrWhiteSpace(adjustment.Status) Then adjustment.Status = "DRAFT"
        Next
    End Sub

    ''' <summary>
    ''' totalBillAmount is the sum of UnitPrice times Qty over the lines, lineNetAmount is the sum
    ''' of NetPrice, and lineVatAmount is the VAT of the main lines. These are combined with the
    ''' adjustment summary into the shown and stored totals.
    ''' </summary>
    Private Sub SyncPosBillTotalsFromAdjustments(totalBillAmount As Decimal,
                                                lineNetAmount As Decimal,
                                                lineVatAmount As Decimal)
        ' The adjustments are ensured and normalized before the summary is read, so the summary
        ' sees the defaulted signs, amounts and statuses.
        EnsurePosDocumentAdjustments()
        NormalizePosDocumentAdjustmentMetadata()

        Dim summary = GetPosDocumentAdjustmentSummary()
        Dim displayedDiscount = RoundCurrencyAmount(summary.DocumentDiscountAmountLc)
        Dim documentVatAmount = RoundCurrencyAmount(lineVatAmount + summary.DocumentTaxAmountLc)
        ' Example: lineNet 115 and lineVat 15 with a NetDueImpactLc of -5.75 give a net due of
        ' 109.25. With a DocumentAdjustmentAmountLc of -5, the amount label shows (115 - 15) - 5 =
        ' 95.
        Dim netDueAmount = RoundCurrencyAmount(lineNetAmount + summary.NetDueImpactLc)
        Dim positiveAdjustmentsAmount = RoundCurrencyAmount((lineNetAmount - lineVatAmount) + summary.DocumentAdjustmentAmountLc)
        Dim roundAmount = RoundCurrencyAmount(netDueAmount - (totalBillAmount + summary.DocumentAdjustmentAmountLc + summary.SettlementAmountLc))

        ' BillDiscount holds the rounded document discount as a Double, taken from the summary
        ' rather than from the lines.
        BillDiscount = Convert.ToDouble(displayedDiscount)
        lbl_bill_vat.Text = Code.Currency(documentVatAmount)
        lbl_bill_amt.Text = Code.Currency(positiveAdjustmentsAmount)
        btnCollectBill.Text = Code.Currency(netDueAmount)

        ' The labels above are updated even without a bill. The header amounts are written only
        ' when a bill and its header exist. RoundAmt keeps the raw decimal, while the other header
        ' amounts go through Code.Currency.
        If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then
            With CurrentBill.Bill
                .GrossAmt = Code.Currency(totalBillAmount)
                .DiscAmt = Code.Currency(displayedDiscount)
                .NetAmt = Code.Currency(netDueAmount)
                .VatAmt = Code.Currency(documentVatAmount)
                .RoundAmt = roundAmount
            End With
        End If

        billDiscountToolTip.SetToolTip(Me.btn_bill_discount,
                                      "Document adjustments. Discount: " & Code.Currency(displayedDiscount) &
                                      " | Net impact: " & Code.Currency(summary.NetDueImpactLc))
    End Sub

    ''' <summary>
    ''' Increments Bill_Tran_ID and returns the new value. The lines added in this file take their
    ''' IDs from GenerateTranId instead.
    ''' </summary>
    Public Function Get_Tranid() As Integer
        Bill_Tran_ID += 1
        Return Bill_Tran_ID
    End Function

    Public Sub Update_Total_Info()
        ' Guards against re-entry. A call made while an update is running returns at once. The
        ' Finally block clears the flag even when the update throws.
        If updatingTotalInfo Then
            Exit Sub
        End If

        updatingTotalInfo = True

        Try
            Dim total_vat_amount As Decimal = 0
            Dim net_amt_bill As Decimal = 0
            Dim qty_t As Decimal = 0
            Dim gross_amount As Decimal = 0
            Dim net_amount As Decimal = 0

            Dim sourceList As IEnumerable(Of BillTransaction) = Nothing
            ' The bound grid list is preferred. The bill's own list is used only when no binding
            ' list exists. With neither, all sums stay zero.
            If BindingTranList IsNot Nothing Then
                sourceList = BindingTranList
            ElseIf CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing Then
                sourceList = CurrentBill.TranList
            End If

            If sourceList IsNot Nothing Then
                For Each t In sourceList
                    If t Is Nothing Then
                        Continue For
                    End If

                    ' Gross and net include every line, sub-lines too. VAT and quantity count only
                    ' main lines, those with SubTranId 0.
                    gross_amount += t.UnitPrice * t.Qty
                    net_amount += t.NetPrice

                    If t.SubTranId = 0 Then
                        total_vat_amount += t.VatAmt
                        net_amt_bill += t.NetPrice
                        qty_t += t.Qty
                    End If
                Next
            End If

            lbl_qty.Text = Code.Currency(qty_t)
            ' An empty lock reason means the bill discount is not locked. Any other text is
            ' treated as a lock.
            Dim billDiscountLockReason = GetBillDiscountLockReason()

            ' The legacy adjustment is ensured before the discount decision below, so that
            ' decision works on the current adjustment list.
            EnsureLegacyBillDiscountAdjustment()

            ' With a positive auto-discount percentage and no lock, the discount is applied from
            ' the gross sum. With a lock, discount adjustments are removed with False. Otherwise
            ' they are removed with True.
            If Auto_Customer_Discount_Perc > 0 AndAlso billDiscountLockReason = "" Then
                ApplyAutoCustomerDiscountAdjustment(gross_amount)
            ElseIf billDiscountLockReason <> "" Then
                RemovePosDiscountAdjustments(False)
            Else
                RemovePosDiscountAdjustments(True)
            End If

            ' The adjustments are settled first so the totals include them. The customer display
            ' is synced only after the totals are written.
            SyncPosBillTotalsFromAdjustments(gross_amount, net_amount, total_vat_amount)
            customerDisplay.SyncFromCurrentBill(CurrentBill, False)

            txtbarcode.Focus()
        Catch ex As Exception
            MsgBox("Update_Total_Info: " & ex.Message, "Update_Total_Info", MsgBoxStyle.Critical)
        Finally
            updatingTotalInfo = False
            ' Runs after the flag is cleared, on success and on failure alike.
            UpdateBillDiscountControlState()
        End Try
    End Sub

    ''' <summary>
    ''' Every path shown returns an object, never Nothing: an empty Barcode_Department stands for
    ''' "not found". Callers detect a miss through its fields, as Get_Barcode_Details does with
    ''' Code.
    ''' </summary>
    Public Function GetBarcodeDepartment(code As String) As Barcode_Department
        Try
            If String.IsNullOrWhiteSpace(code) OrElse BarcodeDepartments Is Nothing Then
                Return New Barcode_Department()
            End If

            ' Returns the first entry whose Code equals the given text exactly, with case
            ' counting.
            Dim barcodeDepartment = BarcodeDepartments.Find(Function(o) o IsNot Nothing AndAlso o.Code = code)

            Return If(barcodeDepartment, New Barcode_Department())
        Catch ex As Exception
            MsgBox("Get_Barcode_Details: " & ex.Message, "Get_Barcode_Details", MsgBoxStyle.Critical)
            Return New Barcode_Department()
        End Try
    End Function

    ''' <summary>
    ''' Specific_Barcode is read as input and may be set to True. Returns Nothing in design mode,
    ''' when the item cache is empty, when nothing matches, or on error. Returns all candidates when
    ''' several match, and a one-item list when exactly one does.
    ''' </summary>
    Public Function Get_Barcode_Details(vl As String, ByRef Specific_Barcode As Boolean) As List(Of Inventory.ItemMasterModel)
        Try
            If DesignMode Then
                Return Nothing
            End If

            Dim Colored_Barcode_Code = vl

            ' The first two characters are tried as a department prefix. When a department is
            ' found and the code has at least 11 characters, the item part is cut out after the
            ' prefix. For example, with Weight_Barcode_Length 5, "2112345000123" becomes "12345".
            ' A code shorter than 2 plus that length makes Substring throw, which the Catch
            ' reports before returning Nothing.
            If BarcodeDepartments IsNot Nothing AndAlso Colored_Barcode_Code.Length >= 2 Then
                Dim barcodeDepartment = GetBarcodeDepartment(Colored_Barcode_Code.Substring(0, 2))

                If barcodeDepartment IsNot Nothing AndAlso barcodeDepartment.Code IsNot Nothing AndAlso Colored_Barcode_Code.Length >= 11 Then
                    Colored_Barcode_Code = Colored_Barcode_Code.Substring(2, Weight_Barcode_Length)
                    Specific_Barcode = True
                End If
            End If

            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then
                Return Nothing
            End If

            Dim loc = Default_Location_Code
            Dim priceListCode = mycon.IsNull(SelectedPriceListCode, Default_Price_List_code).ToString()
            ' A null loc skips the location and price-list check. The price list falls back to
            ' Default_Price_List_code when no list is selected. Each cached row is one item at one
            ' location in one price list.
            Dim itemMasterInfo = ItemMasterList.Where(Function(o) loc Is Nothing OrElse (o.Locn = loc AndAlso o.PriceCode = priceListCode))
            Dim getItemMasterInfo As List(Of Inventory.ItemMasterModel)

            ' In prefix mode, any barcode that starts with the scanned text counts as a match. For
            ' example, "123" matches both "12345" and "1239", which can give several candidates.
            If Specific_Barcode = False Then

                getItemMasterInfo = itemMasterInfo.Where(Function(o)
                                                             If (o.Barcode IsNot Nothing AndAlso o.Barcode.StartsWith(Colored_Barcode_Code)) Then
                                                                 Return True
                                                             Else
                                                                 Return False
                                                             End If
                                                         End Function).ToList()
            Else
                getItemMasterInfo = itemMasterInfo.Where(Function(o)
                                                             ' AndAlso binds tighter than OrElse, so a match is
                                                             ' any of three things: an equal barcode, a serial
                                                             ' with that code, or an alternate code with that
                                                             ' code.
                                                             If (o.Barcode IsNot Nothing AndAlso o.Barcode = Colored_Barcode_Code OrElse
                                                (o.Serial IsNot Nothing AndAlso o.Serial().ToList IsNot Nothing AndAlso o.Serial().ToList.Exists(Function(oo) oo.SerialCode = Colored_Barcode_Code)) OrElse
                                                (o.ItemAlterList IsNot Nothing AndAlso o.ItemAlterList.Exists(Function(oo) oo.AlterCode = Colored_Barcode_Code))) Then

                                                                 Return True
                                                             Else
                                                                 Return False
                                                             End If
                                                         End Function).ToList()
            End If

            ' An empty result returns Nothing, not an empty list, so callers test for Nothing.
            If getItemMasterInfo Is Nothing OrElse getItemMasterInfo.Count = 0 Then
                Return Nothing
            ElseIf getItemMasterInfo.Count > 1 Then
                Return getItemMasterInfo
            Else
                Dim selectedItem = getItemMasterInfo.Item(0)
                ' A single match sets Specific_Barcode to True even when prefix matching found it,
                ' which tells the caller the item is resolved.
                Specific_Barcode = True
                Return New List(Of Inventory.ItemMasterModel) From {selectedItem}
            End If
        Catch ex As Exception
            MsgBox("Get_Barcode_Details: " & ex.Message, , , MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends one return line. It needs an open shift and a bill of type "CN". VatAmt is stored
    ''' negated, while the other amounts are kept as passed, and TotalPrice is Qty times Unit_Price.
    ''' Tran_Type, Unit_Name, Unit and item_type are converted with ToString, so a Nothing in any of
    ''' them throws. The Catch then shows a message and returns Nothing.
    ''' </summary>
    Public Function Add_Return_Line(sn As Integer, Unit_Name As Object, item_code As Object, barcode As Object, item_type As Object, Tran_Type As Object, Unit As Object, Unit_Price As Double, Qty As Double, factor As Double, net_price As Double, discount As Double, vat_amt As Double, sales_rep As Object, rep_perc As Double, sales_man_name As Object, comision_amt As Double, serial As Object, sub_tranid As Integer, cost As Double, img As Object,
                                    batch_ref As String, leasing As Boolean, return_from As String, taxHeaderID As Integer, taxPercentage As Double, taxList As String, taxValues As String, vatCategory As String, Optional promotion_doc_ref As String = "") As BillTransaction
        Try

            If shift_id = 0 Then
                MsgBox("Your shift already closed, Please restart RedHat to open a new shift!", "Add_Return_Line", MsgBoxStyle.Critical)
                Return Nothing
            End If

            ' CurrentBill and its Bill are used without a check. When they are missing, the error
            ' lands in the Catch.
            If CurrentBill.Bill.BillType <> "CN" Then
                MsgBox("can not process returns in sales invoice!")
                Return Nothing
            End If

            Dim tran_id = GenerateTranId()

            Dim tran As New BillTransaction With {
                  .TranId = tran_id,
                  .SN = sn,
                  .TranType = Tran_Type.ToString,
                  .ItemEnName = Unit_Name.ToString,
                  .ItemCode = If(item_code Is Nothing, Nothing, item_code.ToString),
                  .Barcode = If(barcode Is Nothing, Nothing, barcode.ToString),
                  .Unit = Unit.ToString,
                  .Qty = Qty,
                  .UnitPrice = Unit_Price,
                  .Factor = factor,
                  .Discount = discount,
                  .VatAmt = vat_amt * -1,
                  .NetPrice = net_price,
                  .ItemType = item_type.ToString,
                  .SalesRep = If(sales_rep Is Nothing, Nothing, sales_rep.ToString),
                  .SalesMan = If(sales_man_name Is Nothing, Nothing, sales_man_name.ToString),
                  .RepPerc = rep_perc,
                  .CommissionAmt = comision_amt,
                  .Serial = If(serial Is Nothing, Nothing, serial.ToString),
                  .SubTranId = sub_tranid,
                  .Cost = cost,
                  .BatchRef = batch_ref,
                  .Leasing = leasing,
                  .ReturnFrom = return_from,
                  .TaxHeaderId = taxHeaderID,
                  .TaxPercentage = taxPercentage,
                  .TaxList = taxList,
                  .TaxValues = taxValues,
                  .vatCategory = vatCategory,
                  .PromotionDocRef = promotion_doc_ref,
                  .Promoted = Not String.IsNullOrWhiteSpace(mycon.IsNull(promotion_doc_ref, "").ToString()),
                  .TotalPrice = Qty * Unit_Price
            }


            ' A return line is never merged and has no stock check. After adding it, the grid is
            ' reloaded, the totals are recomputed, the sequence numbers are renumbered and the
            ' barcode box is reset for the next scan.
            CurrentBill.TranList.Add(tran)
            LoadTranListToGrid(False)
            Update_Total_Info()
            RecalculateTransactionSN()
            txtbarcode.Clear()
            txtbarcode.Focus()
            Return tran
        Catch ex As Exception
            MsgBox("Add_Return_Line: " & ex.Message, "Add_Return_Line", MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The Static local sits in an instance method, so it lives as long as the form instance. It
    ''' starts at 1, and nothing here resets it, so IDs keep rising from bill to bill.
    ''' </summary>
    Private Function GenerateTranId() As Integer

        ' a simple manual counter, initialized once, local to this function
        Static tranCounter As Integer = 0

        tranCounter += 1

        Return tranCounter

    End Function

    ''' <summary>
    ''' Builds an empty bill with BillNo 0, stamped with the current shift, user, POS and time. All
    ''' child lists are created empty, so callers can Add to them without null checks. Returns
    ''' Nothing only if construction throws.
    ''' </summary>
    Private Function CreateNewBill() As BillMasterModel

        Try

            Return New BillMasterModel With {
            .Bill = New BillInfo With {
                .BillNo = 0,
                .ShiftId = shift_id,
                .SalesDate = Now,
                .UserName = usr_id,
                .PosId = pos_id
            },
            .Customer = New CustomerMaster(),
            .TranList = New List(Of BillTransaction)(),
            .PackageList = New List(Of PackageItem)(),
            .KidsList = New List(Of KidsTransaction)(),
            .LeasingList = New List(Of LeasingTransaction)(),
            .PaymentList = New List(Of PaymentDetail)(),
            .DocumentAdjustments = New List(Of DocumentAdjustment)(),
            .KitchenPrinters = New List(Of KitchenPrinterItem)()
        }

        Catch ex As Exception
            MsgBox("CreateNewBill: " & ex.Message, "CreateNewBill", MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns a LineResult with BillNo and TranId of -1 when a check fails or an exception occurs.
    ''' A failed stock check returns a fresh LineResult instead. On success, the result carries the
    ''' bill number and the ID of the new or merged line.
    ''' </summary>
    Public Function Add_Line(en_Unit_Name As String, ar_Unit_Name As String, item_code As String, barcode As String, item_type As String, Tran_Type As String, Unit As String, Unit_Price As Double, Qty As Double, factor As Double, net_price As Double, discount As Double, vat_amt As Double,
                            sales_rep As String, rep_perc As Double, sales_man_name As String, comision_amt As Double, serial As String, sub_tranid As Integer, cost As Double, buy_price As Double, taxHeaderID As Integer, promotion_doc_ref As String, is_open_price As Boolean,
                            batch_ref As String, leasing As Boolean, book_ref As String, taxPercentage As Double, taxList As String, taxValues As String, vatCategory As String, enUnitName As String, arUnitName As String, onHand As Double) As LineResult

        Dim result As New LineResult With {
                                           .BillNo = -1,
                                           .TranId = -1
        }

        Try

            If CurrentBill Is Nothing OrElse CurrentBill.Bill Is Nothing Then
                CurrentBill = CreateNewBill()
            End If

            ' An orderMode of 0 counts as unset and is taken from the current order mode.
            If CurrentBill.Bill.orderMode = 0 Then
                CurrentBill.Bill.orderMode = CurrentOrderMode.orderModeID
            End If

            ' Guard clauses: ensure valid model data
            If CurrentBill Is Nothing OrElse CurrentBill.Bill Is Nothing Then
                MsgBox("Add_Line: Invalid model data", "Add_Line", MsgBoxStyle.Critical)
                Return result
            End If

            If shift_id = 0 Then
                MsgBox("Your shift is closed. Please restart PrisaVex to open a new shift!", "Add_Line", MsgBoxStyle.Critical)
                Return result
            End If

            ' All lines on a bill must share one TranType. The first line of any type is accepted
            ' because the list is still empty.
            If CurrentBill.TranList.Any(Function(o) o.TranType <> Tran_Type) Then
                MsgBox("Cannot mix transactions!", "Add_Line", MsgBoxStyle.Critical)
                Return result
            End If

            ' The tax header is resolved from the normalized ID. The tax arguments passed in are
            ' then replaced by the header's own values, so only taxHeaderID influences the
            ' outcome.
            taxHeaderID = NormalizeTaxHeaderIdValue(taxHeaderID)
            Dim Tax_Header As GreenTechTaxManager.SysTaxHeader = ResolveTaxHeader(taxHeaderID)

            If Tax_Header Is Nothing Then
                MsgBox("Invalid tax header ID!", "Add_Line", MsgBoxStyle.Critical)
                Return result
            End If

            ' A vatInclude other than -1 on the order mode overrides the header's own
            ' VAT-inclusive flag.
            If CurrentOrderMode.vatInclude <> -1 Then
                Tax_Header.VatIncludePrice = CurrentOrderMode.vatInclude
            End If

            taxHeaderID = NormalizeTaxHeaderIdValue(Tax_Header.Id)
            taxPercentage = CDbl(ValueParse.ToDec(Tax_Header.TaxPercentage, 0D))
            taxList = ValueParse.ToStr(Tax_Header.TaxList, String.Empty)
            taxValues = ValueParse.ToStr(Tax_Header.TaxValues, String.Empty)
            vatCategory = ValueParse.ToStr(Tax_Header.VatCategory, String.Empty)

            ' Every sale line sets the bill type to "IN".
            CurrentBill.Bill.BillType = "IN"

            Dim displayed_price = Unit_Price

            ' Convert inclusive VAT unit price to exclusive (net) before storing
            Dim line_gross_amount_after_discount As Decimal
            ' With VAT included, the stored unit price becomes net. For example, 115 at 15% gives
            ' a net of 100 and VAT of 15, so Unit_Price = 115 - 15 = 100. displayed_price keeps
            ' the 115.
            If Tax_Header.VatIncludePrice = 1 Then
                Dim net_unit_price = Unit_Price / (1 + taxPercentage / 100)
                Dim vat_per_unit = Unit_Price - net_unit_price
                Unit_Price = displayed_price - vat_per_unit
            End If

            ' With VAT included, NetPrice is the displayed price times the quantity, less the
            ' discount, rounded: 115 × 2 - 10 = 220. Otherwise it is just the displayed unit
            ' price, not multiplied by the quantity.
            line_gross_amount_after_discount = CDec(displayed_price)
            If Tax_Header.VatIncludePrice = 1 Then
                line_gross_amount_after_discount = RoundCurrencyAmount((CDec(displayed_price) * CDec(Qty)) - CDec(discount))
            End If

            ' The ID is taken before the merge check, so a merged line still uses up a counter
            ' value.
            Dim tran_id = GenerateTranId()

            ' Uses buy_price under the Buy_Price cost method, and cost under any other method.
            Dim tran_cost = If(Cost_Method = CostMethod.Buy_Price, buy_price, cost)
            ' A salesman name of "0" is stored as an empty name.
            Dim sales_man_name_final = If(sales_man_name = "0", "", sales_man_name)
            Dim groupingItemCode = GroupingText(item_code)
            Dim groupingBarcode = GroupingText(barcode)
            Dim groupingItemType = GroupingText(item_type)
            Dim groupingSerial = GroupingText(serial)
            Dim groupingBatchRef = GroupingText(batch_ref)
            Dim groupingBookRef = GroupingText(book_ref)
            Dim groupingPromotionDocRef = GroupingText(promotion_doc_ref)
            ' An incoming line merges into an existing one only when every key matches: type,
            ' sub-line, tax header, the trimmed codes, the promotion key, the unit price and the
            ' leasing flag; complimentary lines take no merge. Text keys are trimmed and treat
            ' Nothing or DBNull as "", so " A " and "A" group together.
            Dim sourceTran = CurrentBill.TranList.FirstOrDefault(Function(o) o.TranType = Tran_Type AndAlso
                                                                  o.SubTranId = sub_tranid AndAlso
                                                                  o.TaxHeaderId = taxHeaderID AndAlso
                                                                  GroupingText(o.ItemCode) = groupingItemCode AndAlso
                                                                  GroupingText(o.Barcode) = groupingBarcode AndAlso
                                                                   GroupingText(o.ItemType) = groupingItemType AndAlso
                                                                   GroupingText(o.Serial) = groupingSerial AndAlso
                                                                   GroupingText(o.BatchRef) = groupingBatchRef AndAlso
                                                                   GroupingText(o.BookRef) = groupingBookRef AndAlso
                                                                   PromotionGroupingKeyMatches(o.PromotionDocRef, groupingPromotionDocRef) AndAlso
                                                                   GroupingUnitPriceMatches(o, Unit_Price, displayed_price, Tax_Header, taxPercentage) AndAlso
                                                                   o.Leasing = leasing AndAlso
                                                                   Not o.IsComplimentary)
            ' Merging happens only when Grouping_Items is on. Otherwise a matching item is added
            ' as a separate line.
            If sourceTran IsNot Nothing AndAlso Grouping_Items Then
                If sourceTran.SubTranId = 0 Then
                    ' The check already counts the lines on the bill, this one included, so only
                    ' the incoming quantity is passed, as for a new line.
                    If Not ValidateAvailableStockQty(sourceTran, Qty, onHand) Then
                        Return New LineResult()
                    End If
                End If
                ' A merge adds the quantity and discount to the existing line and flags it as
                ' updated. The grid is loaded when no binding list exists, and then that line's
                ' Qty row values are updated.
                sourceTran.Qty += Qty
                sourceTran.Discount += discount
                sourceTran.isUpdated = True
                If Me.BindingTranList Is Nothing Then LoadTranListToGrid(False)
                UpdateRowValues(sourceTran.TranId, FeildName.Qty)

                ' Commission is recomputed because it depends on the new quantity and discount.
                sourceTran.CommissionAmt = CalculateCommissionAmount(sourceTran)
                RecalculateTransactionPromotions()

                result.BillNo = CurrentBill.Bill.BillNo
                result.TranId = sourceTran.TranId
                Return result
            End If

            Dim tran As New BillTransaction With {
            .TranId = tran_id,
            .SubTranId = sub_tranid,
            .ItemCode = item_code,
            .Barcode = barcode,
            .Serial = serial,
            .Qty = Qty,
            .Unit = Unit,
            .UnitPrice = Unit_Price,
            .NetPrice = line_gross_amount_after_discount,
            .TranType = Tran_Type,
            .ItemEnName = en_Unit_Name,
            .ItemArName = If(String.IsNullOrWhiteSpace(ar_Unit_Name), en_Unit_Name, ar_Unit_Name),
            .Discount = discount,
            .Cost = tran_cost,
            .Factor = factor,
            .SalesMan = sales_man_name_final,
            .SalesRep = sales_rep,
            .RepPerc = rep_perc,
            .CommissionAmt = comision_amt,
            .PromotionDocRef = promotion_doc_ref,
            .BookRef = book_ref,
            .TaxHeaderId = taxHeaderID,
            .TaxPercentage = taxPercentage,
            .TaxList = taxList,
            .TaxValues = taxValues,
             .vatCategory = vatCategory,
             .ItemType = item_type,
             .VatAmt = vat_amt,
             .userID = usr_id,
             .enUnitName = enUnitName,
             .arUnitName = arUnitName,
             .BatchRef = batch_ref,
             .Leasing = leasing,
             .Promoted = Not String.IsNullOrWhiteSpace(mycon.IsNull(promotion_doc_ref, "").ToString())
             }

            ' Only main lines, those with SubTranId 0, are checked against stock, here and in the
            ' merge path.
            If tran.SubTranId = 0 Then
                If Not ValidateAvailableStockQty(tran, Qty, onHand) Then
                    Return New LineResult()
                End If
            End If

            ' The line is added before the row update, promotion and renumbering steps, because
            ' each of them finds it by TranId or walks the list. This method does not itself call
            ' Update_Total_Info.
            CurrentBill.TranList.Add(tran)

            result.BillNo = CurrentBill.Bill.BillNo
            result.TranId = tran_id
            UpdateRowValues(tran_id, FeildName.Qty)
            RecalculateTransactionPromotions()
            RecalculateTransactionSN()
            Return result
        Catch ex As Exception
            MsgBox("Add_Line: " & ex.Message, "Add_Line", MsgBoxStyle.Critical)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when there is no sales rep, when the line is complimentary, or when the rep value
    ''' is numerically zero. Val turns "0" or text that does not start with a number into 0.
    ''' </summary>
    Private Function CalculateCommissionAmount(tran As BillTransaction) As Double
        If tran Is Nothing OrElse String.IsNullOrWhiteSpace(tran.SalesRep) Then
            Return 0
        End If

        If tran.IsComplimentary Then
            Return 0
        End If

        If Val(mycon.IsNull(tran.SalesRep, 0)) = 0 Then
            Return 0
        End If

        ' Uses Gross when it is set, otherwise quantity times price less the discount. Example:
        ' RepPerc 5, Qty 2, UnitPrice 50, Discount 10 gives 5% of 90 = 4.50.
        Dim gross_amount = tran.Gross

        If gross_amount = 0 Then
            gross_amount = (tran.Qty * tran.UnitPrice) - tran.Discount
        End If

        Return Code.Currency((tran.RepPerc / 100D) * gross_amount)
    End Function

    Private Function GroupingUnitPriceMatches(existingTran As BillTransaction,
                                              incomingStoredUnitPrice As Double,
                                              incomingDisplayUnitPrice As Double,
                                              taxHeader As GreenTechTaxManager.SysTaxHeader,
                                              incomingTaxPercentage As Double) As Boolean
        If existingTran Is Nothing Then
            Return False
        End If

        ' The prices match first on equal rounded stored unit prices. With VAT included, the
        ' existing net price grossed up is then compared with the incoming displayed price, e.g.
        ' 100.00 at 15% against 115.00. Last, the existing stored price is compared with the net
        ' price derived from the incoming displayed price.
        Dim existingUnitPrice = RoundCurrencyAmount(Val(mycon.IsNull(existingTran.UnitPrice, 0)))
        Dim incomingUnitPrice = RoundCurrencyAmount(incomingStoredUnitPrice)

        If existingUnitPrice = incomingUnitPrice Then
            Return True
        End If

        ' Without VAT included, only the exact rounded match above counts.
        If Not IsVatIncludedForCurrentOrder(taxHeader) Then
            Return False
        End If

        ' A Nothing tax percentage on the existing line falls back to the incoming one.
        Dim existingTaxPercentage As Decimal = Val(mycon.IsNull(existingTran.TaxPercentage, incomingTaxPercentage))
        Dim existingGrossAmount = GetLineTotalBeforeDiscount(1, existingUnitPrice, existingTaxPercentage, True)
        Dim incomingGrossAmount = RoundCurrencyAmount(incomingDisplayUnitPrice)

        If existingGrossAmount = incomingGrossAmount Then
            Return True
        End If

        Dim existingNetAmount = CalculateGrossFromNet(incomingGrossAmount, incomingTaxPercentage)
        Return existingUnitPrice = existingNetAmount
    End Function

    ''' <summary>
    ''' The references are compared trimmed and case-insensitively, so "PR1" matches " pr1 ". A
    ''' non-empty incoming reference never matches a different one. An empty incoming reference
    ''' matches an existing one only when IsNonSalesPromotionDocRef accepts it.
    ''' </summary>
    Private Function PromotionGroupingKeyMatches(existingPromotionRef As String,
                                                 incomingPromotionRef As String) As Boolean
        Dim existing = If(existingPromotionRef, "").Trim()
        Dim incoming = If(incomingPromotionRef, "").Trim()

        If String.Equals(existing, incoming, StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        If incoming <> "" Then
            Return False
        End If

        Return IsNonSalesPromotionDocRef(existing)
    End Function

    ''' <summary>
    ''' Other values are compared through ToString, so a number 5 and the text "5" give the same
    ''' key.
    ''' </summary>
    Private Function GroupingText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return ""
        End If

        Return value.ToString().Trim()
    End Function

End Class
