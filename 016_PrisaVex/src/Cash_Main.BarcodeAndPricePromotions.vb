' Adds items to the open sale at the cash register and handles the form's lifecycle. A scanned
' code goes through ProcessBarcode, which finds the item, clones it, works out any sales-price
' promotion discount and passes the line on. Weighed items get their quantity or price from the
' barcode or a dialog, and package items become a parent line plus linked sub-lines, all through
' Add_Line. Sales-price promotions come from a cached snapshot for the current shift date and
' price list, with a direct lookup when the cache is not ready. The lifecycle handlers run the
' idle and memory timers, and closing the form confirms unsaved lines and then releases the bill.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes
Imports DataBaseAccessLayer
Imports System.Text
Imports LanriDex
Imports LanriDex.LanriDex
Imports LanriDex.Inventory
Imports GreenTechTaxManager


Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Adds one weighed item. A barcode of 13 or more characters carries its own data, and
    ''' scale_method decides how to read it. A shorter code asks for the quantity in a dialog.
    ''' Cancelling a dialog or giving a bad quantity leaves without adding a line.
    ''' </summary>
    Private Sub HandleWeighedItem(sn As Integer, Unit_Name As String, ar_name As String, item_code As String, barcode As String, item_type As String, Tran_Type As String, Unit As String, Unit_Price As Double, cost As Double, buy_price As Double, taxHeaderID As Integer, img As Object, promotion_doc_ref As String, is_open_price As Boolean, leasing As Boolean, taxPercentage As Double, taxList As String, taxValues As String, vatCategory As String, enUnitName As String, arUnitName As String, onHand As Double)
        Try
            Dim TranPrice As Double
            Dim qty As Double = 1

            ' Layout used here: characters 0-1 are the department, 2-6 the item code, 7-9 the
            ' whole part of a number and 10-11 its decimals. For example, "2112345012345" gives
            ' department "21", item "12345" and number 12.34.
            If barcode.Length >= 13 Then
                Dim department As Barcode_Department = GetBarcodeDepartment(barcode.Substring(0, 2))
                Dim Net_Price As Double = (CDbl((barcode.Substring(7, 3) & "." & barcode.Substring(10, 2))))
                ' The barcode passed to Add_Line is the five-character item part, not the full
                ' scanned code.
                barcode = barcode.Substring(2, 5)

                Select Case scale_method
                    ' The embedded number is a price. The quantity is found by dividing by the
                    ' unit price. With 12.34, a department multiplier of 1 and a unit price of
                    ' 24.68, qty is 0.5 and TranPrice is 12.34.
                    Case "NetPrice"
                        qty = Net_Price * department.Adjust_Price / Unit_Price
                        TranPrice = Net_Price * department.Adjust_Price
                    ' The embedded number is a quantity. With 1.25 and a multiplier of 1, qty is
                    ' 1.25 and TranPrice is 1.25 times the unit price.
                    Case "QTY"
                        qty = Net_Price * department.Adjust_Price
                        TranPrice = qty * Unit_Price
                    Case "Barcode"
                        Using frm As New QTY_Pop()

                            If frm.ShowDialog() = DialogResult.OK Then
                                Dim SQty As String = mycon.IsNull(frm.txtFind.Text, "0")
                                ' A parse failure, zero or a negative quantity is rejected here,
                                ' as on the short-barcode path below.
                                If Not Double.TryParse(SQty, qty) OrElse qty <= 0 Then
                                    Code.MsgBox("Invalid quantity: " & SQty, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    Exit Sub
                                End If
                                ' OverridePrice fills TranPrice by reference. A False result means
                                ' the price step was abandoned, so no line is added.
                                If OverridePrice(Unit_Price, qty, TranPrice) = False Then Exit Sub
                            Else
                                Exit Sub
                            End If
                        End Using

                End Select

            Else
                Using frm As New QTY_Pop()

                    If frm.ShowDialog() = DialogResult.OK Then
                        ' Val reads the leading digits and gives 0 for text with none. That 0 is
                        ' then rejected by the check below.
                        qty = Val(frm.txtFind.Text)
                        If qty <= 0 Then
                            Code.MsgBox("Invalid quantity: " & frm.txtFind.Text, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        Else
                            ' The price dialog only appears for open-price items. Otherwise
                            ' TranPrice keeps whatever value it already has when Add_Line runs.
                            If is_open_price = True Then
                                If OverridePrice(Unit_Price, qty, TranPrice) = False Then Exit Sub
                            End If
                        End If
                    Else
                        Exit Sub
                    End If

                End Using

            End If

            Add_Line(Unit_Name, ar_name, item_code, barcode, item_type, Tran_Type, Unit, Unit_Price, qty, 1, TranPrice, 0, 0, "", 0, "", 0, "", 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, "", taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
        Catch ex As Exception
            Code.MsgBox("HandleWeighedItem: " & ex.Message, "HandleWeighedItem", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a package item. It shows the package dialog, adds the package as a normal sale line,
    ''' and then turns each selected component into a PackageItem linked to that line's transaction
    ''' id.
    ''' </summary>
    Private Sub HandlePackageItem(sn As Integer, Unit_Name As String, ar_name As String, item_code As String, barcode As String, item_type As String, Tran_Type As String, Unit As String, Unit_Price As Double, Qty As Double, factor As Double, cost As Double, buy_price As Double, taxHeaderID As Integer, img As Object, promotion_doc_ref As String, is_open_price As Boolean, leasing As Boolean, taxPercentage As Double, taxList As String, taxValues As String, vatCategory As String, enUnitName As String, arUnitName As String, onHand As Double)
        Try
            Using frm As New frm_package_item_tran
                Dim org_total_cost As Double = 0
                frm.barcode = barcode
                frm.CUrrentBill = CurrentBill
                frm.Price_List = Code.Default_Price_List_code
                If frm.ShowDialog() = DialogResult.OK Then
                    ' This default total is used only for open-price packages. Fixed-price
                    ' packages take both the unit price and the total from the dialog's price
                    ' label.
                    Dim total_price As Double = Unit_Price * Qty
                    If is_open_price = True Then
                        If OverridePrice(Unit_Price, Qty, total_price) = False Then Exit Sub
                    End If
                    Dim item_name As String = SafeControlText(frm.Controls, "txt_item_name")
                    Dim txt_item_code As String = SafeControlText(frm.Controls, "txt_item_code")
                    Dim netPrice As Double = Val(SafeControlText(frm.Controls, "lbl_unit_price"))
                    Dim book_ref As String = SafeControlText(frm.Controls, "txt_book_ref")
                    Dim NewTransaction As LineResult = Add_Line(item_name, ar_name, txt_item_code, barcode, item_type, "SA", Unit, If(is_open_price, Unit_Price, netPrice), Qty, factor, If(is_open_price, total_price, netPrice), 0, 0, "", 0, "", 0, "", 0, cost, buy_price, taxHeaderID, promotion_doc_ref, is_open_price, "", leasing, book_ref, taxPercentage, taxList, taxValues, vatCategory, enUnitName, arUnitName, onHand)
                    ' A BillNo of -1 from Add_Line means no line was created, so no sub-lines are
                    ' added because they would have no parent.
                    If NewTransaction.BillNo = -1 Then Exit Sub

                    Dim tranID As Integer = NewTransaction.TranId

                    ' Each row of the dialog's second selection table becomes one sub-line. Column
                    ' names are tried in the listed order, so different table layouts can be read.
                    For Each row_ As DataRow In frm.dst_selection.Tables(1).Rows
                        Dim pack_line As New PackageItem With {
                            .SubTranId = tranID,
                            .Serial = "",
                            .TranType = Tran_Type,
                            .TranId = Get_Tranid(),
                            .ItemArName = SafeRowText(row_, "ItemArName", "ar_name", "unit_name", "ItemEnName"),
                            .ItemEnName = SafeRowText(row_, "ItemEnName", "unit_name", "item_name", "ItemArName"),
                            .ItemCode = SafeRowText(row_, "item_code", "code"),
                            .Barcode = SafeRowText(row_, "barcode", "bar_code"),
                            .Unit = SafeRowText(row_, "unit", "Unit"),
                            .UnitPrice = CDec(Val(SafeRowValue(row_, 0, "unit_price", "Unit_Price"))),
                            .Qty = CDec(Val(SafeRowValue(row_, 1, "qty", "Qty"))),
                            .Factor = CDec(Val(SafeRowValue(row_, 1, "factor", "Factor")))
                        }

                        ' The commission applies only when a sales rep is named. For example, qty
                        ' 2 at 5.00 gives NetPrice 10.00, and a rep_perc of 5 gives a commission
                        ' of 0.50.
                        pack_line.NetPrice = pack_line.Qty * pack_line.UnitPrice
                        pack_line.SalesRep = SafeRowText(row_, "sales_rep")
                        pack_line.RepPerc = CDec(Val(SafeRowValue(row_, 0, "rep_perc")))
                        pack_line.SalesMan = SafeRowText(row_, "sales_man")
                        pack_line.CommissionAmt = If(Not String.IsNullOrWhiteSpace(pack_line.SalesRep), (pack_line.RepPerc / 100) * pack_line.NetPrice, 0)
                        pack_line.PackageGroupName = SafeRowText(row_, "package_group_name")
                        pack_line.ItemType = "sub"
                        pack_line.Cost = CDec(Val(SafeRowValue(row_, 0, "cost", "avg_cost")))
                        org_total_cost += CType(pack_line.Cost, Double)
                        CurrentBill.PackageList.Add(pack_line)
                    Next
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("HandlePackageItem: " & ex.Message, "HandlePackageItem", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Looks a control up by its Name among the direct children only. It returns "" when the
    ''' control is missing or the lookup throws, so a changed dialog layout gives blank values
    ''' instead of an error.
    ''' </summary>
    Private Function SafeControlText(ctrls As Control.ControlCollection, name As String) As String
        Try
            If ctrls.ContainsKey(name) Then Return ctrls(name).Text
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Same lookup as SafeRowValue, but Nothing and DBNull become "" and other values are turned
    ''' into strings.
    ''' </summary>
    Private Function SafeRowText(row As DataRow, ParamArray columnNames() As String) As String
        Dim value = SafeRowValue(row, "", columnNames)
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return value.ToString()
    End Function

    ''' <summary>
    ''' The first listed column that exists in the row's table decides the result. Later names are
    ''' not tried even if that column holds no value. A null row, no matching column or an exception
    ''' gives defaultValue.
    ''' </summary>
    Private Function SafeRowValue(row As DataRow, defaultValue As Object, ParamArray columnNames() As String) As Object
        Try
            If row Is Nothing OrElse row.Table Is Nothing Then Return defaultValue
            For Each column As String In columnNames
                If row.Table.Columns.Contains(column) Then
                    Return mycon.IsNull(row(column), defaultValue)
                End If
            Next
        Catch
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' Used to stamp lines with a bill number. Repeated calls for the same bill return the same
    ''' number because the first generated number is stored back on the model. The bll argument is
    ''' overwritten before use. An exception shows a message and returns 0.
    ''' </summary>
    Public Function Bill_no(Optional bll As Integer = 0) As Integer
        Try
            ' First try to use the bill number from CurrentBill if already set
            If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then
                ' Any number already set, including a negative one from GenerateBillNo, is reused;
                ' a new number is only generated when none is set.
                If Val(CurrentBill.Bill.BillNo) <> 0 Then
                    Return CurrentBill.Bill.BillNo
                End If
            End If

            ' Otherwise generate a new bill number
            bll = GenerateBillNo()

            ' Sync the number into the model so it's available later
            If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then
                CurrentBill.Bill.BillNo = bll
            End If

            Return bll

        Catch ex As Exception
            Code.MsgBox("Bill_no: " & ex.Message, "Bill_no", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function


    Public Function GenerateBillNo() As String
        ' The pieces are joined as text with two-digit time parts and then negated. For example,
        ' pos_id 3 at 09:05:07 gives "3090507", which becomes -3090507.
        Return (CInt(pos_id) & Now.ToString("HHmmss")) * -1
    End Function

    ''' <summary>
    ''' Loads the logo from company_logo_path, or uses the built-in resource when the file does not
    ''' exist. The loaded image is copied into a new Bitmap because an image made by
    ''' Image.FromStream needs its stream to stay open, and the Using block closes it. Any failure
    ''' gives Nothing.
    ''' </summary>
    Public Function Get_Logo_Photo() As Image
        Try
            If File.Exists(company_logo_path) Then
                Using myfilestream As New StreamReader(company_logo_path),
                      img = System.Drawing.Image.FromStream(myfilestream.BaseStream)
                    Return New Bitmap(img)
                End Using
            Else
                Return My.Resources.Max_Logo
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' The safe-mode idle counter restarts each time the form gains focus, and only when a
    ''' safe-mode time is set above zero. Focus goes to the barcode box so scanning can continue
    ''' right away.
    ''' </summary>
    Private Sub Cash_Main_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        txtbarcode.Focus()
        If SafeModetime_Parameter > 0 Then
            Safed_time = 0
            Timer1.Start()
        End If

    End Sub

    ''' <summary>
    ''' Stops and resets the idle counter while another window is active, so time spent there does
    ''' not count toward safe mode.
    ''' </summary>
    Private Sub Cash_Main_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If SafeModetime_Parameter > 0 Then
            Timer1.Stop()
            Safed_time = 0
        End If
    End Sub

    Private Sub StartMemoryCleaner()
        ' The interval is in milliseconds, so 3,600,000 is one hour.
        gcTimer.Interval = 3600000
        gcTimer.Start()
    End Sub
    Private Sub gcTimer_Tick(sender As Object, e As EventArgs) Handles gcTimer.Tick
        ' This method will be called every hour
        GC.Collect()
        ' Waiting for finalizers lets objects released by the collection finish their cleanup
        ' before the tick ends.
        GC.WaitForPendingFinalizers()
    End Sub


    ''' <summary>
    ''' Closing with unsaved lines asks for confirmation. Answering No cancels the close. Any other
    ''' answer goes on to the customer display message and the cleanup below, which empties and
    ''' releases the bill and the bound line list.
    ''' </summary>
    Private Sub Cash_Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim context As String = "Cash_Main_FormClosing"

        Try
            Safed_time = 0
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing _
               AndAlso CurrentBill.TranList.Count > 0 Then

                If sound Then RUNSOUND()

                Select Case Code.MsgBox("There are unsaved transactions. Do you really want to close?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)

                    Case MsgBoxResult.No
                        e.Cancel = True
                        txtbarcode.Focus()
                        Exit Sub
                End Select

            End If

            ShowCustomerDisplayMessage("COUNTER CLOSED", "")


            ' --- Cleanup phase ---
            Try
                promotionRefreshTimer.Stop()
            Catch
            End Try


            If BindingTranList IsNot Nothing Then
                ' Event handlers are detached before the bound list is emptied and released.
                ClearTransactionEventHandlers()
                BindingTranList.Clear()
                BindingTranList = Nothing
            End If

            If CurrentBill IsNot Nothing Then
                CurrentBill.Clear()
                CurrentBill = Nothing
            End If

        Catch ex As Exception
            Code.MsgBox(context & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cash_Main_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        ' When the Display_POS right is set, End stops the whole process as soon as the form's
        ' window handle is destroyed.
        If Code.Display_POS(Rights.Display_POS) Then End
    End Sub

    ''' <summary>
    ''' Builds the window title from the shift, date, user and terminal values, separated by tabs.
    ''' CDate throws if shift_date cannot be read as a date, and this method does not catch it.
    ''' </summary>
    Public Sub Set_Header_Info()
        Dim sb As New StringBuilder

        sb.Append("Shift ID    : ").Append(shift_id).Append(vbTab)
        sb.Append("***Sales Date  : ").Append(Format(CDate(shift_date), GlobalDatedFromat)).Append(vbTab)
        sb.Append("***User ID     : ").Append(usr_id).Append(vbTab)
        sb.Append("***User Name   : ").Append(user_name).Append(vbTab)
        sb.Append("***POS ID      : ").Append(pos_id).Append(vbTab).Append(vbTab)

        Me.Text = sb.ToString


    End Sub

    ''' <summary>
    ''' Entry point for a scanned or typed code. The barcode box is cleared after processing,
    ''' whether or not an item was added.
    ''' </summary>
    Public Sub Tran(bar_ As String, Specific_barcode As Boolean)
        Try
            ProcessBarcode(bar_, Specific_barcode)
            txtbarcode.Clear()
        Catch ex As Exception
            Code.MsgBox("Tran: " & ex.Message, "Tran", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the code in the barcode box, then looks it up. No match offers to open the new-item
    ''' form without waiting for it. One match is used directly. Several matches open a picker, and
    ''' cancelling it exits.
    ''' </summary>
    Private Sub ProcessBarcode(bar_ As String, Specific_barcode As Boolean)
        Try
            txtbarcode.Text = bar_

            Dim items = Get_Barcode_Details(bar_, Specific_barcode)
            If items Is Nothing OrElse items.Count = 0 Then

                If Code.MsgBox("Barcode not found. Add as new product?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = vbYes Then
                    Dim frm As New frmItemMasterStockItems(String.Empty, Nothing, Nothing)
                    My.Computer.Audio.Play(My.Resources.ding, AudioPlayMode.Background)
                    frm.BringToFront()
                    frm.Show()
                End If

                Exit Sub
            End If

            Dim selected As Inventory.ItemMasterModel = Nothing

            If items.Count = 1 Then
                selected = items(0)
            Else
                Dim frm As New frm_filtered_items With {.Data_Items = items}

                Using frm
                    If frm.ShowDialog() = DialogResult.OK AndAlso frm.Selected_Row IsNot Nothing Then
                        selected = frm.Selected_Row
                    Else
                        Exit Sub
                    End If
                End Using
            End If

            If selected Is Nothing Then Exit Sub
            ' The item is cloned because the promotion step writes PromotionDocRef onto it. If
            ' Clone returns Nothing, the original object is used and changed instead.
            selected = CloneItemForTransaction(selected)

            Dim taxHeaderID As Integer = selected.TaxHeaderID
            Dim taxHeader = GetTaxHeader(taxHeaderID)
            ' The discount is worked out for a quantity of 1, which matches the quantity of 1
            ' passed when the line is added below.
            Dim salesPricePromotionDiscount As Decimal = ApplySalesPricePromotionToItem(selected, taxHeader, 1D)

            Dim enUnitName As String = selected.EnUnitName
            Dim arUnitName As String = selected.ArUnitName

            Add_New_Transactions(Nothing, 0, selected.Name, selected.ArName, selected.Code, bar_,
                                 selected.StockType, "SA", selected.Unit, selected.UnitPrice, 1,
                                 selected.Factor, selected.UnitPrice, salesPricePromotionDiscount, 0,
                                 0, 0, 0, 0, 0, 0, selected.AvgCost, selected.BuyPrice, taxHeaderID,
                                 selected.Img, selected.PromotionDocRef, selected.IsOpenPrice, selected.BatchRef, selected.Leasing,
                                 taxHeader.TaxPercentage, taxHeader.TaxList, taxHeader.TaxValues, taxHeader.VatCategory, enUnitName,
                                 arUnitName, selected.OnHand)

            txtbarcode.Text = String.Empty

        Catch ex As Exception
            Code.MsgBox("ProcessBarcode: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function CurrentPromotionShiftDate() As Date
        Return PromotionCacheService.NormalizeShiftDate(shift_date)
    End Function

    ''' <summary>
    ''' Uses the selected price list, trimmed. A blank or Nothing value falls back to the default
    ''' price-list code. The same rule is used for cache lookups and for matching promotion rows.
    ''' </summary>
    Private Function CurrentPromotionPriceListCode() As String
        Dim result As String = If(SelectedPriceListCode, "").Trim()
        If result = "" Then result = If(Code.Default_Price_List_code, "").Trim()
        Return result
    End Function

    ''' <summary>
    ''' Returns True only when a cached snapshot with a "details" table exists, and copies that
    ''' table into dt_promotions. A missing snapshot starts a background refresh and returns False,
    ''' which tells the caller to use the direct lookup instead.
    ''' </summary>
    Private Function EnsurePricePromotionCacheAvailable() As Boolean
        Dim shiftDate As Date = CurrentPromotionShiftDate()
        Dim priceListCode As String = CurrentPromotionPriceListCode()
        Dim snapshot = PromotionCacheService.GetSnapshot(shiftDate, priceListCode)

        If snapshot Is Nothing Then
            PromotionCacheService.RefreshInBackground(shiftDate, priceListCode)
            Return False
        End If

        If snapshot Is Nothing OrElse Not snapshot.Tables.Contains("details") Then
            Return False
        End If

        dt_promotions = snapshot.Tables("details")
        Return True
    End Function

    ''' <summary>
    ''' Returns the first row in the cached details table that is a "Sales_Price" promotion for the
    ''' item's barcode and unit on the current price list and is active at the current minute. The
    ''' text comparisons ignore case, and null cells count as "". It does not trigger a refresh. It
    ''' returns Nothing when no snapshot is cached.
    ''' </summary>
    Private Function FindActiveSalesPricePromotion(selected As Inventory.ItemMasterModel) As DataRow
        If selected Is Nothing Then Return Nothing

        Dim snapshot = PromotionCacheService.GetSnapshot(CurrentPromotionShiftDate(), CurrentPromotionPriceListCode())
        If snapshot Is Nothing OrElse Not snapshot.Tables.Contains("details") Then Return Nothing

        Dim detailsTable As DataTable = snapshot.Tables("details")
        Dim currentTime As TimeSpan = PromotionCacheService.CurrentMinuteTime()
        Dim barcode As String = mycon.IsNull(selected.Barcode, "").ToString()
        Dim unit As String = mycon.IsNull(selected.Unit, "").ToString()
        Dim priceListCode As String = CurrentPromotionPriceListCode()

        For Each promo As DataRow In detailsTable.Rows
            ' Deleted rows are skipped because reading their column values throws.
            If promo.RowState = DataRowState.Deleted Then Continue For
            If Not String.Equals(mycon.IsNull(promo("promotion_mode"), "").ToString(), "Sales_Price", StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not String.Equals(mycon.IsNull(promo("barcode"), "").ToString(), barcode, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not String.Equals(mycon.IsNull(promo("unit"), "").ToString(), unit, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not String.Equals(mycon.IsNull(promo("price_list"), "").ToString(), priceListCode, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not PromotionCacheService.IsTimeActive(promo, currentTime) Then Continue For

            Return promo
        Next

        Return Nothing
    End Function

    Private Function CloneItemForTransaction(selected As Inventory.ItemMasterModel) As Inventory.ItemMasterModel
        If selected Is Nothing Then Return Nothing

        Dim clonedItem As Inventory.ItemMasterModel = selected.Clone()
        If clonedItem IsNot Nothing Then Return clonedItem

        Return selected
    End Function

    ''' <summary>
    ''' The order mode overrides the tax header's setting unless its value is -1. With a header
    ''' value of 0 and an order mode value of 1, prices count as VAT-inclusive. A missing header
    ''' with no override counts as exclusive.
    ''' </summary>
    Private Function IsVatIncludedForCurrentOrder(taxHeader As SysTaxHeader) As Boolean
        Dim taxMode As Integer = If(taxHeader Is Nothing, 0, taxHeader.VatIncludePrice)
        If CurrentOrderMode IsNot Nothing AndAlso CurrentOrderMode.vatInclude <> -1 Then
            taxMode = CurrentOrderMode.vatInclude
        End If
        Return taxMode = 1
    End Function

    ''' <summary>
    ''' Removes VAT from a VAT-inclusive price so discounts are measured before tax. At 15%, 115
    ''' becomes 100. Exclusive prices are returned unchanged, and prices of zero or less give 0.
    ''' </summary>
    Private Function GetDiscountBaseUnitPrice(unitPrice As Decimal, taxHeader As SysTaxHeader) As Decimal
        If unitPrice <= 0 Then Return 0D
        If Not IsVatIncludedForCurrentOrder(taxHeader) Then Return unitPrice

        Dim taxPercentage As Decimal = If(taxHeader Is Nothing, 0D, taxHeader.TaxPercentage)
        Dim taxFactor As Decimal = 1D + (taxPercentage / 100D)
        If taxFactor <= 0 Then Return unitPrice

        Return unitPrice / taxFactor
    End Function

    ''' <summary>
    ''' The discount is the gap between the normal and promotion prices before tax, multiplied by
    ''' the quantity. Example: normal 115, promotion 92, 15% VAT included and qty 1 give 100 - 80 =
    ''' 20. If VAT is not included, the result is 23. It returns 0 when the promotion is not cheaper
    ''' or any input is zero or negative.
    ''' </summary>
    Private Function CalculateSalesPricePromotionDiscount(normalUnitPrice As Decimal, promotionUnitPrice As Decimal, quantity As Decimal, taxHeader As SysTaxHeader) As Decimal
        If quantity <= 0 Then Return 0D
        If normalUnitPrice <= 0 OrElse promotionUnitPrice <= 0 Then Return 0D
        If promotionUnitPrice >= normalUnitPrice Then Return 0D

        Dim normalBasePrice As Decimal = GetDiscountBaseUnitPrice(normalUnitPrice, taxHeader)
        Dim promotionBasePrice As Decimal = GetDiscountBaseUnitPrice(promotionUnitPrice, taxHeader)
        Dim discountAmount As Decimal = (normalBasePrice - promotionBasePrice) * quantity
        If discountAmount <= 0 Then Return 0D

        Return Currency(discountAmount, True)
    End Function

    Private Function ApplySalesPricePromotionToItem(selected As Inventory.ItemMasterModel, taxHeader As SysTaxHeader, quantity As Decimal) As Decimal
        Try
            Dim fullPromotionCacheReady As Boolean = EnsurePricePromotionCacheAvailable()
            Dim promo As DataRow = FindActiveSalesPricePromotion(selected)

            ' The direct service lookup is used only when the cache was not ready and the snapshot
            ' search found nothing.
            If promo Is Nothing AndAlso Not fullPromotionCacheReady Then
                promo = PromotionCacheService.FindActiveSalesPriceDetail(CurrentPromotionShiftDate(), CurrentPromotionPriceListCode(), mycon.IsNull(selected.Barcode, "").ToString(), mycon.IsNull(selected.Unit, "").ToString(), PromotionCacheService.CurrentMinuteTime())
            End If

            If promo Is Nothing Then Return 0D

            Dim promotionUnitPrice As Decimal = Val(mycon.IsNull(promo("promotion_price"), 0))
            Dim promotionDiscount As Decimal = CalculateSalesPricePromotionDiscount(selected.UnitPrice, promotionUnitPrice, quantity, taxHeader)
            ' A promotion that gives no discount leaves PromotionDocRef unchanged, so the item
            ' keeps its existing reference.
            If promotionDiscount <= 0 Then Return 0D

            selected.PromotionDocRef = promo("doc_ref").ToString()
            Return promotionDiscount
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("ApplySalesPricePromotionToItem: " & ex.Message, EventLogEntryType.Warning, Nothing)
            Return 0D
        End Try
    End Function

    Private Sub StartPricePromotionBackgroundRefresh()
        Try
            ' 60000 milliseconds is one minute. FormClosing stops this timer.
            promotionRefreshTimer.Interval = 60000
            promotionRefreshTimer.Start()
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("StartPricePromotionBackgroundRefresh: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try
    End Sub

End Class
