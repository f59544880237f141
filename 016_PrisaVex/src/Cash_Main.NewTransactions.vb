' Adds new sale lines to the current point-of-sale bill and keeps their tax and price fields
' consistent. Add_New_Transactions first applies the selected sales rep, then routes by item type
' to a handler that may show a popup (batch choice, booking customer, kids info or serial
' selection) before calling Add_Line once per resulting line, and finally refreshes the grid and
' the totals. OverridePrice is shared by every path that sells an open-price item and rewrites the
' price arguments in place. The tax helpers resolve a tax header from a combo box or an id, copy
' it onto a BillTransaction and compute line totals. TryApplyUnitPricePopupResult ties these
' helpers together while transaction value events are suppressed, and restores the previous
' suppression state afterwards.
Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Decides whether a line's price is treated as VAT-inclusive by looking up the line's own tax
    ''' header and passing it to IsVatIncludedForCurrentOrder. A null transaction, or any exception
    ''' during the lookup, yields False.
    ''' </summary>
    Private Function IsVatIncludedForTransaction(tran As LanriDex.BillTransaction) As Boolean
        Try
            If tran Is Nothing Then
                Return False
            End If

            ' A null TaxHeaderId becomes 0 before the lookup, so a line with no header is checked
            ' against header 0.
            Dim taxHeader As GreenTechTaxManager.SysTaxHeader =
                LanriDex.LanriDex.GetTaxHeader(CInt(Val(mycon.IsNull(tran.TaxHeaderId, 0))))

            Return IsVatIncludedForCurrentOrder(taxHeader)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads quantity, unit price and tax percentage from the line, treating nulls as 0, and passes
    ''' them with the line's VAT flag to the numeric overload.
    ''' </summary>
    Private Function GetLineTotalBeforeDiscount(tran As LanriDex.BillTransaction) As Decimal
        If tran Is Nothing Then
            Return 0D
        End If

        Dim qty As Decimal = CDec(Val(mycon.IsNull(tran.Qty, 0)))
        Dim unitPrice As Decimal = CDec(Val(mycon.IsNull(tran.UnitPrice, 0)))
        Dim taxPercentage As Decimal = CDec(Val(mycon.IsNull(tran.TaxPercentage, 0)))

        Return GetLineTotalBeforeDiscount(qty, unitPrice, taxPercentage, IsVatIncludedForTransaction(tran))
    End Function

    ''' <summary>
    ''' Without VAT inclusion the result is simply qty * unitPrice. With it, the tax is rounded on
    ''' its own and then added, for example 2 x 50 at 15% gives 100 + 15 = 115, while the same line
    ''' without VAT inclusion gives 100.
    ''' </summary>
    Private Function GetLineTotalBeforeDiscount(qty As Decimal, unitPrice As Decimal, taxPercentage As Decimal,
        vatIncluded As Boolean) As Decimal
        Dim baseTotal As Decimal = qty * unitPrice

        If Not vatIncluded Then
            Return baseTotal
        End If

        ' The tax part is rounded before the addition, and the sum is rounded again, so the result
        ' is always a currency-rounded amount.
        Dim taxAmount As Decimal = RoundCurrencyAmount(baseTotal * (taxPercentage / 100D))
        Return RoundCurrencyAmount(baseTotal + taxAmount)
    End Function

    ''' <summary>
    ''' Returns the tax header chosen in a popup's combo box, or Nothing after showing a warning
    ''' titled contextTitle. Callers treat Nothing as a reason to abort without changing anything.
    ''' </summary>
    Private Function GetRequiredPopupTaxHeader(cmbTaxHeader As ComboBox,
        contextTitle As String) As GreenTechTaxManager.SysTaxHeader
        If cmbTaxHeader Is Nothing Then
            Return Nothing
        End If

        ' The combo may be bound to SysTaxHeader objects or only to id values, so the selected
        ' item is tried first and the selected value second.
        Dim selectedHeader As GreenTechTaxManager.SysTaxHeader = TryCast(cmbTaxHeader.SelectedItem, GreenTechTaxManager.SysTaxHeader)
        If selectedHeader Is Nothing Then
            Dim selectedTaxHeaderId As Integer =
                NormalizeTaxHeaderIdValue(cmbTaxHeader.SelectedValue)
            ' Ids of 0 or below are not resolved, so they leave the selection empty and lead to
            ' the warning below.
            If selectedTaxHeaderId > 0 Then
                selectedHeader = ResolveTaxHeader(selectedTaxHeaderId)
            End If
        End If

        If selectedHeader Is Nothing Then
            Code.MsgBox("Please select tax category for this item.",
                MsgBoxStyle.Exclamation, contextTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End If

        ' A header is rejected when its percentage cannot be read as a number, since later pricing
        ' multiplies by that percentage.
        If Not IsNumeric(mycon.IsNull(selectedHeader.TaxPercentage, 0)) Then
            Code.MsgBox("Selected tax category has no tax percentage.",
                MsgBoxStyle.Exclamation, contextTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End If

        Return selectedHeader
    End Function

    ''' <summary>
    ''' Turns a combo SelectedValue into an integer id, returning 0 for Nothing, DBNull, blank or
    ''' unparsable text. For example " 12 " gives 12, "12.0" and "abc" give 0, and "-3" gives -3,
    ''' which the caller then rejects because it is not above 0.
    ''' </summary>
    Private Shared Function NormalizeTaxHeaderIdValue(ByVal value As Object) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0

        Dim rawValue As String = Convert.ToString(value).Trim()
        If rawValue = "" Then Return 0

        Dim parsedTaxHeaderId As Integer
        If Integer.TryParse(rawValue, parsedTaxHeaderId) Then
            Return parsedTaxHeaderId
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Looks up a header by id and falls back to header 0 whenever the lookup returns nothing or
    ''' returns a header with a different id. For example, asking for 7 and getting back a header
    ''' whose Id is 3 yields header 0 instead.
    ''' </summary>
    Private Shared Function ResolveTaxHeader(ByVal taxHeaderId As Integer) As GreenTechTaxManager.SysTaxHeader
        ' Negative ids are clamped to 0 so they are looked up as the default header.
        Dim normalizedChoice As Integer = Math.Max(0, taxHeaderId)
        Dim resolvedHeader As GreenTechTaxManager.SysTaxHeader = LanriDex.LanriDex.GetTaxHeader(normalizedChoice)
        If resolvedHeader Is Nothing Then
            Return LanriDex.LanriDex.GetTaxHeader(0)
        End If

        ' The id comparison is skipped for 0 because header 0 is itself the fallback.
        If normalizedChoice > 0 AndAlso resolvedHeader.Id <> normalizedChoice Then
            Return LanriDex.LanriDex.GetTaxHeader(0)
        End If

        Return resolvedHeader
    End Function

    ''' <summary>
    ''' Copies a tax header's id, names, tax list, tax values, percentage and VAT category onto the
    ''' line, or clears all of them when the header is Nothing. A null transaction is ignored.
    ''' </summary>
    Private Sub ApplyTaxHeaderToTransaction(tran As LanriDex.BillTransaction,
        taxHeader As GreenTechTaxManager.SysTaxHeader)
        If tran Is Nothing Then
            Return
        End If

        If taxHeader Is Nothing Then
            ' TaxHeaderId is only assigned when it actually changes, here and below, so an
            ' unchanged id is never reassigned.
            If tran.TaxHeaderId <> 0 Then
                tran.TaxHeaderId = 0
            End If
            tran.TaxArName = String.Empty
            tran.TaxEnName = String.Empty
            tran.TaxList = String.Empty
            tran.TaxValues = String.Empty
            tran.TaxPercentage = 0D
            tran.vatCategory = String.Empty
            Return
        End If

        ' Negative header ids are stored as 0, matching how ResolveTaxHeader treats them.
        Dim normalizedHeaderId As Integer = Math.Max(0, taxHeader.Id)
        If tran.TaxHeaderId <> normalizedHeaderId Then
            tran.TaxHeaderId = normalizedHeaderId
        End If
        tran.TaxArName = LanriDex.ValueParse.ToStr(taxHeader.ArName, String.Empty)
        tran.TaxEnName = LanriDex.ValueParse.ToStr(taxHeader.EnName, String.Empty)
        tran.TaxList = LanriDex.ValueParse.ToStr(taxHeader.TaxList, String.Empty)
        tran.TaxValues = LanriDex.ValueParse.ToStr(taxHeader.TaxValues, String.Empty)
        tran.TaxPercentage = LanriDex.ValueParse.ToDec(taxHeader.TaxPercentage, 0D)
        tran.vatCategory = LanriDex.ValueParse.ToStr(taxHeader.VatCategory, String.Empty)
    End Sub

    ''' <summary>
    ''' Applies the unit-price popup to a line: it sets the chosen tax header, clears the discount,
    ''' then sets either the net price or the unit price. It reports through recalculateField which
    ''' of the two the caller should recalculate from. It returns False, and leaves both the line
    ''' and recalculateField untouched, when the popup has no usable tax header.
    ''' </summary>
    Private Function TryApplyUnitPricePopupResult(tran As LanriDex.BillTransaction,
        frm As frm_pos_unit_price, ByRef recalculateField As FeildName,
        contextTitle As String) As Boolean
        If tran Is Nothing OrElse frm Is Nothing Then
            Return False
        End If

        Dim selectedHeader As GreenTechTaxManager.SysTaxHeader =
            GetRequiredPopupTaxHeader(frm.cmbTaxHeader, contextTitle)
        If selectedHeader Is Nothing Then
            Return False
        End If

        ' The popup price and the line quantity are read before any change; blank or non-numeric
        ' text becomes 0 through Val.
        Dim popupPrice As Decimal = CDec(Val(mycon.IsNull(frm.txt_unit_price.Text, 0)))
        Dim qty As Decimal = CDec(Val(mycon.IsNull(tran.Qty, 0)))
        ' The current suppression flag is saved so that the Finally block restores it, even on an
        ' exception, rather than forcing it back to False.
        Dim suppressTran As Boolean = suppressTransactionValueEvents

        Try
            suppressTransactionValueEvents = True
            ApplyTaxHeaderToTransaction(tran, selectedHeader)

            ' popup tax header is authoritative, so if POS line already had discount
            ' from previous state we should start pricing the line fresh after tax change.
            tran.Discount = 0D

            ' With VAT-inclusive entry the popup price is taken as a per-unit gross price and
            ' stored as the line net price. For example 11.5 x 3 with 2 currency decimals gives
            ' 34.50. Math.Round uses banker's rounding here, so 2.345 becomes 2.34.
            If frm.chkVatInclude.Checked Then
                tran.NetPrice = Math.Round(popupPrice * qty, Code.Default_Currency_Decimal)
                recalculateField = FeildName.NetPrice
            Else
                tran.UnitPrice = popupPrice
                recalculateField = FeildName.UnitPrice
            End If

            tran.isUpdated = True
            Return True
        Finally
            suppressTransactionValueEvents = suppressTran
        End Try
    End Function

    ''' <summary>
    ''' Entry point for adding a scanned or selected item to the bill. Many parameters are only
    ''' forwarded to the type-specific handlers or to Add_Line.
    ''' </summary>
    Public Sub Add_New_Transactions(ByVal drdetails As DataRow, ByVal sn As Integer,
                        ByVal Unit_Name As String, ByVal ar_name As String,
                    ByVal item_code As String, ByVal barcode As String, ByVal item_type As String,
                    ByVal Tran_Type As String, ByVal Unit As String, ByVal Unit_Price As Double, ByVal Qty As Double,
                    ByVal factor As Double, ByVal net_price As Double, ByVal discount As Double,
           ByVal vat_amt As Double, ByVal sales_rep As String, ByVal rep_perc As Double,
                        ByVal sales_man_name As String, ByVal comision_amt As Double, ByVal serial As String,
                        ByVal sub_tranid As Integer, ByVal cost As Double, ByVal buy_price As Double, taxHeaderID As Integer,
                        ByVal img As Object, promotion_doc_ref As String, is_open_price As Boolean, batch_ref As String, leasing As Boolean, ByVal taxPercentage As Decimal, ByVal taxList As String, ByVal taxValues As String, ByVal vatCategory As String, ByVal enUnitName As String, ByVal arUnitName As String, ByVal onHand As Double)
        Try
            ' The -1 ids mark "no line added". Only the default branch assigns result, so after
            ' any special item type no row is selected automatically.
            Dim result As New LineResult With {
            .BillNo = -1,
            .TranId = -1
            }

            ' Replaces sales_rep, sales_man_name and rep_perc with the rep chosen on the sales-rep
            ' button, if any, before they reach Add_Line.
            Get_Selected_SalesRep(sales_rep, sales_man_name, rep_perc)

            ' item_type must match one of these literal strings exactly; any other value is
            ' treated as an ordinary item.
            Select Case item_type
                Case "ExpiryItem"
                    HandleExpiryItem(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, batch_ref, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case "Booking"
                    HandleBooking(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case "Kids_Booking"
                    HandleKidsBooking(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case "Specific id"
                    HandleSpecificID(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case "Weighed"
                    HandleWeighedItem(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case "Package Item"
                    HandlePackageItem(sn, Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, cost, buy_price, taxHeaderID, img, promotion_doc_ref, is_open_price, leasing, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Case Else
                    ' For an open-price item the cashier enters the price first; cancelling the
                    ' price dialog leaves the bill, grid and totals untouched.
                    If is_open_price Then
                        If Not OverridePrice(Unit_Price, Qty, net_price) Then
                            Exit Sub
                        End If
                    End If
                    result = Add_Line(Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, net_price, discount, 0, sales_rep, rep_perc, sales_man_name, 0, 0, 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)

            End Select

            ' Runs after every branch, including the ones that added no line, so the grid always
            ' reflects the current list.
            LoadTranListToGrid(False)

            If result.TranId > 0 Then
                SelectAndShowPaintedTransaction(result.TranId)
            End If

            Update_Total_Info()
        Catch ex As Exception
            Code.MsgBox("Add_New_Transactions: " & ex.Message, "Add_New_Transactions", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the price-override dialog and, on OK, rewrites the caller's prices according to
    ''' Open_Price_Mode. In unit-price mode an entry of 12.5 with qty 4 gives net 50. In net-price
    ''' mode an entry of 50 with qty 4 gives unit 12.5. Returns False on cancel or on an exception.
    ''' </summary>
    Private Function OverridePrice(ByRef Unit_Price As Double, ByRef Qty As Double, ByRef net_price As Double) As Boolean
        Try

            Dim frm As New Price_Ovr

            ' Val reads only the leading number of the text, so "12.5abc" gives 12.5 and
            ' non-numeric text gives 0.
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Select Case Open_Price_Mode
                    Case OpenPriceMode.UnitPrice
                        Unit_Price = Val(frm.txtFind.Text)
                        net_price = Unit_Price * Qty
                    Case OpenPriceMode.NetPrice
                        net_price = Val(frm.txtFind.Text)
                        Unit_Price = net_price / Qty
                End Select
                ' True is returned on OK even when the mode matches neither case; the prices then
                ' stay as passed in.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Code.MsgBox("OverridePrice: " & ex.Message, "OverridePrice", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            OverridePrice = False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the three ByRef values only when the sales-rep button carries a selected rep in
    ''' its Tag; otherwise the caller's values pass through unchanged.
    ''' </summary>
    Private Sub Get_Selected_SalesRep(ByRef sales_rep As String, ByRef sales_man_name As String, ByRef rep_perc As Double)
        Try
            If btn_sales_rep.Tag IsNot Nothing Then
                Dim WaiterItem As Waiters.MyItem
                WaiterItem = btn_sales_rep.Tag
                sales_rep = WaiterItem.Id
                sales_man_name = WaiterItem.name
                rep_perc = WaiterItem.commision
                WaiterItem = Nothing
            End If
        Catch ex As Exception
            Code.MsgBox("Get_Selected_SalesRep: " & ex.Message, "Get_Selected_SalesRep", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an expiry-tracked item either as one line for a known batch, or as one line per batch
    ''' picked in the batch popup.
    ''' </summary>
    Private Sub HandleExpiryItem(ByVal sn As Integer,
        ByVal Unit_Name As String, ByVal ar_name As String,
                    ByVal item_code As String, ByVal barcode As String, ByVal item_type As String,
                    ByVal Tran_Type As String, ByVal Unit As String, ByVal Unit_Price As Double, ByVal Qty As Double, ByVal cost As Double, ByVal buy_price As Double, taxHeaderID As Integer, ByVal img As Object, promotion_doc_ref As String, is_open_price As Boolean, batch_ref As String, leasing As Boolean, ByVal taxPercentage As Double, ByVal taxList As String, ByVal taxValues As String, ByVal vatCategory As String, ByVal enUnitName As String, ByVal arUnitName As String, ByVal onHand As Double)
        Try
            If is_open_price Then
                ' net_price is only needed as an argument here; the overridden Unit_Price is what
                ' the lines below use.
                Dim net_price As Double = Unit_Price * Qty
                If Not OverridePrice(Unit_Price, Qty, net_price) Then
                    Exit Sub
                End If
            End If

            ' With no batch known the cashier chooses batches and quantities, and the incoming Qty
            ' is not used.
            If String.IsNullOrEmpty(batch_ref) Then

                Dim frm As New pop_choose_batch_ref
                frm.TextBox1.Text = Unit_Name
                frm.item_code = item_code
                frm.barcode = barcode
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Without a "batches" table nothing is added.
                    If Not frm.dst_batches.Tables.Contains("batches") Then Exit Sub

                    ' Only batches given a quantity above 0 become lines. For example, batches
                    ' with quantities 2, 0 and 1 produce two lines, priced 2 x Unit_Price and 1 x
                    ' Unit_Price, each with its own batch_ref and factor.
                    Dim rows As DataRow() = frm.dst_batches.Tables("batches").Select("ISNULL(Qty,0) > 0")
                    For Each dr As DataRow In rows
                        Add_Line(Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, dr("qty"), dr("factor"), dr("qty") * Unit_Price, 0, 0, "", 0, "", 0, "", 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, dr("batch_ref").ToString, leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                    Next
                End If
            Else
                ' A known batch gives a single line with factor 1 and net price Unit_Price * Qty.
                Add_Line(Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, 1, Unit_Price * Qty, 0, 0, "", 0, "", 0, "", 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, batch_ref, leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
            End If

        Catch ex As Exception
            Code.MsgBox("HandleExpiryItem: " & ex.Message, "HandleExpiryItem", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sells a booking item after the cashier confirms the booking customer in the customer popup,
    ''' which opens preloaded with the last booking customer.
    ''' </summary>
    Private Sub HandleBooking(ByVal sn As Integer,
        ByVal Unit_Name As String, ByVal ar_name As String,
                    ByVal item_code As String, ByVal barcode As String, ByVal item_type As String,
                    ByVal Tran_Type As String, ByVal Unit As String, ByVal Unit_Price As Double, ByVal Qty As Double,
                    ByVal factor As Double, ByVal cost As Double, ByVal buy_price As Double, taxHeaderID As Integer, ByVal img As Object, promotion_doc_ref As String, is_open_price As Boolean, leasing As Boolean, ByVal taxPercentage As Double, ByVal taxList As String, ByVal taxValues As String, ByVal vatCategory As String, ByVal enUnitName As String, ByVal arUnitName As String, ByVal onHand As Double)
        Try
            Dim frm As New pop_pos_customer
            frm.load_customer(advacne_customer_code)
            frm.pnl_booking.Visible = True
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The open price is asked only after the customer popup is accepted; cancelling it
                ' leaves the stored booking customer unchanged.
                If is_open_price Then
                    Dim net_price As Double = Unit_Price * Qty
                    If Not OverridePrice(Unit_Price, Qty, net_price) Then
                        Exit Sub
                    End If
                End If
                ' The chosen customer is kept in form fields so that the next booking popup opens
                ' on the same customer.
                advacne_customer_code = mycon.IsNull(frm.txt_id.Text, "")
                advacne_customer_name = mycon.IsNull(frm.txt_name.Text, "")

                ' The customer's discount percentage, price list and other details are applied to
                ' the bill before the line is added.
                Dim dr As DataRow = Code.Get_Selected_Customer_info(frm.txt_id.Text)
                Me.Auto_Customer_Discount_Perc = mycon.IsNull(dr("Discount"), 0)
                Me.SelectedPriceListCode = CStr(mycon.IsNull(dr("price_list"), ""))
                Me.Selected_Price_List.Name = CStr(mycon.IsNull(dr("price_name"), ""))
                Set_Customer_Information(dr)
                ' The booking reference typed in the popup is passed to Add_Line with the line.
                Add_Line(Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, Unit_Price * Qty, 0, 0, "", 0, "", 0, 0, 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, frm.txt_booking_ref.Text, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Update_Total_Info()
            End If
        Catch ex As Exception
            Code.MsgBox("HandleBooking: " & ex.Message, "HandleBooking", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sells a kids-booking item, adding one line per child and recording each child's entry in the
    ''' bill's KidsList.
    ''' </summary>
    Private Sub HandleKidsBooking(ByVal sn As Integer,
        ByVal Unit_Name As String, ByVal ar_name As String,
                    ByVal item_code As String, ByVal barcode As String, ByVal item_type As String,
                    ByVal Tran_Type As String, ByVal Unit As String, ByVal Unit_Price As Double, ByVal Qty As Double,
                    ByVal factor As Double, ByVal cost As Double, ByVal buy_price As Double, taxHeaderID As Integer, ByVal img As Object, promotion_doc_ref As String, is_open_price As Boolean, leasing As Boolean, ByVal taxPercentage As Double, ByVal taxList As String, ByVal taxValues As String, ByVal vatCategory As String, ByVal enUnitName As String, ByVal arUnitName As String, ByVal onHand As Double)
        Try
            Dim frm As New pop_pos_kids_info
            ' The popup is prefilled from Children_Code, or else from the first child already on
            ' the bill. When KidsList is Nothing the ?. check is not true, so no prefill happens.
            If Not String.IsNullOrEmpty(Children_Code) Then
                frm.txt_id.Text = Children_Code
                frm.load_customer(Children_Code)
            ElseIf Me.CurrentBill.KidsList?.Count > 0 Then
                frm.load_customer(Me.CurrentBill.KidsList(0).CustomerCode)
            End If

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If is_open_price Then
                    Dim net_price As Double = Unit_Price * Qty
                    If Not OverridePrice(Unit_Price, Qty, net_price) Then
                        Exit Sub
                    End If
                End If
                ' When the popup returns a table of children, each row becomes its own line with
                ' the child's name appended to both item names; otherwise a single line is named
                ' after the popup's name field.
                If frm.dt_kids_info IsNot Nothing AndAlso frm.dt_kids_info.Rows.Count > 0 Then
                    For Each dr As DataRow In frm.dt_kids_info.Rows

                        Dim item_name As String = $"{Unit_Name} - {mycon.IsNull(dr.Item("kids_name"), "")}"
                        Dim itemName_ar As String = $"{ar_name} - {mycon.IsNull(dr.Item("kids_name"), "")}"
                        Dim res As LineResult =
                            Add_Line(item_name, itemName_ar, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, Unit_Price * Qty, 0, 0, "", 0, "", 0, 0, 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)

                        ' Every child shares the popup's customer code, age and the item Qty; each
                        ' entry is linked to its bill line through res.BillNo and res.TranId.
                        If Not IsNothing(res) Then
                            Me.CurrentBill.KidsList.Add(New LanriDex.KidsTransaction With {.InTime = Now, .BillNo = res.BillNo, .BranchCode = Code.Branch_Code, .TranId = res.TranId, .CustomerCode = frm.txt_id.Text, .Age = CInt(frm.lbl_age.Text), .Qty = Qty, .KidsName = CStr(mycon.IsNull(dr.Item("kids_name"), ""))})
                        End If

                    Next
                Else
                    Dim item_name As String = $"{Unit_Name} - {frm.txt_name.Text}"
                    Dim itemName_ar As String = $"{ar_name} - {frm.txt_name.Text}"
                    Dim res As LineResult =
                        Add_Line(item_name, itemName_ar, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, Qty, factor, Unit_Price * Qty, 0, 0, "", 0, "", 0, 0, 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)

                    If Not IsNothing(res) Then
                        Me.CurrentBill.KidsList.Add(New LanriDex.KidsTransaction With {.InTime = Now, .BillNo = res.BillNo, .BranchCode = Code.Branch_Code, .TranId = res.TranId, .CustomerCode = frm.txt_id.Text, .Age = CInt(frm.lbl_age.Text), .Qty = Qty, .KidsName = frm.txt_name.Text})
                    End If
                End If
                ' The totals are refreshed here because Add_Line is called directly, and the
                ' caller refreshes them again afterwards.
                Update_Total_Info()
            End If
        Catch ex As Exception
            Code.MsgBox("HandleKidsBooking: " & ex.Message, "HandleKidsBooking", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one line per selected serial, each with qty 1 and factor 1. Price and discount come
    ''' from the popup, except that an open-price item takes the overridden price, and are the same
    ''' for every serial. The English and Arabic names get the same
    ''' text.
    ''' </summary>
    Private Sub HandleSpecificID(ByVal sn As Integer,
        ByVal Unit_Name As String, ByVal ar_name As String,
                    ByVal item_code As String, ByVal barcode As String, ByVal item_type As String,
                    ByVal Tran_Type As String, ByVal Unit As String, ByVal Unit_Price As Double, ByVal cost As Double, ByVal buy_price As Double, taxHeaderID As Integer, ByVal img As Object, promotion_doc_ref As String, is_open_price As Boolean, leasing As Boolean, ByVal taxPercentage As Double, ByVal taxList As String, ByVal taxValues As String, ByVal vatCategory As String, ByVal enUnitName As String, ByVal arUnitName As String, ByVal onHand As Double)
        Try
            ' The serial popup is given the bill's current price list as both its price list and
            ' its price code.
            Dim frm As New frm_select_serial_items With {.barcode = barcode, .Selected_price_list = Me.SelectedPriceListCode, .price_code = Me.SelectedPriceListCode}
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If is_open_price Then

                    ' Unit_Price is passed as both the unit and the net price, and qty is 1, so
                    ' either override mode leaves Unit_Price equal to the entered value.
                    If Not OverridePrice(Unit_Price, 1, Unit_Price) Then
                        Exit Sub
                    End If
                End If
                For Each dr As DataRow In frm.dst_multi.Tables(0).Rows
                    Dim serial As String = mycon.IsNull(dr.Item("code"), "")
                    ' A missing warranty defaults to "0", which leaves the warranty line out of
                    ' the item name.
                    Dim warranty As String = mycon.IsNull(dr.Item("warranty"), "0")
                    Dim itemName As String = $"{frm.item_name}{vbCrLf}S.N.: {serial}"
                    If warranty <> "0" Then itemName += $"{vbCrLf}Warranty: {warranty} Days"
                    Dim qty As Double = 1
                    Dim lineUnitPrice As Double = If(is_open_price, Unit_Price, Val(frm.txt_unit_price.Text))
                    Dim discount As Double = Val(frm.txt_disc_amt.Text)
                    Add_Line(itemName, itemName, item_code, barcode, item_type, Tran_Type, Unit, lineUnitPrice, qty, 1, lineUnitPrice, discount, 0, "", 0, "", 0, serial, 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                Next
            End If
        Catch ex As Exception
            Code.MsgBox("HandleSpecificID: " & ex.Message, "HandleSpecificID", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
