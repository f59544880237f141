' Handles two cashier edits on a bill line, overriding its net price and changing its quantity,
' plus opening a new shift in the background. Both edits stop early for null or complimentary
' lines and missing rights, then show a modal popup. On OK they write the new values while
' suppressTransactionValueEvents is set, and restore its earlier value in Finally. The grid row is
' refreshed only after that, and sales lines also get promotions recalculated. Quantity changes
' are checked against stock for sales lines, and for return lines against the source sale and the
' other return lines on the current bill.
Imports LanriDex.Sales
Imports LanriDex.Inventory
Imports LanriDex
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Drawing.Printing
Imports MaxMail
Imports System.Runtime.InteropServices

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    Private Sub EditNetPriceTransaction(ByVal tran As BillTransaction)
        Try
            ' The reset comes before every guard, so even a rejected edit clears Safed_time.
            Safed_time = 0
            If tran Is Nothing Then Exit Sub
            If tran.IsComplimentary Then Exit Sub
            ' Null and complimentary lines leave before this check, so no rights lookup runs for
            ' them.
            If GetRights(Rights.change_sales_unit_price, True) = False Then Exit Sub

            Using crl As New frm_pos_edit_net_price
                crl.price_code = SelectedPriceListCode
                crl.SelectedTaxHeader = tran.TaxHeaderId
                crl.Barcode = tran.Barcode
                crl.unit = tran.Unit
                crl.load_user_permision(usr_id, tran.ItemCode)
                crl.txt_current_price.Text = tran.UnitPrice
                ' NetPrice is the line total, not a unit price (EditQtyTransaction divides it by
                ' Qty), and IsNull shows 0 when it is unset.
                crl.txt_net_price.Text = Currency(IsNull(tran.NetPrice, 0), False)
                ' Discount fields start at zero because an accepted override clears the line
                ' discount.
                crl.txt_disc_amt.Text = "0"
                crl.txt_disc_perc.Text = "0.00"

                AddHandler crl.Shown, AddressOf crl_Shown

                If crl.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' With no valid tax header the sub exits from inside the Using, leaving the
                    ' line unchanged and the customer display untouched.
                    Dim selectedTaxHeader = GetRequiredPopupTaxHeader(crl.cmbTaxHeader, "Edit Total")
                    If selectedTaxHeader Is Nothing Then Exit Sub
                    ' The earlier flag value is kept rather than forced to False, so an outer
                    ' suppression survives; Finally restores it even if a setter throws.
                    Dim previousSuppressState = suppressTransactionValueEvents
                    Try
                        suppressTransactionValueEvents = True
                        ApplyTaxHeaderToTransaction(tran, selectedTaxHeader)
                        ' The typed net price replaces the whole line amount, so the old discount
                        ' is dropped instead of being applied again.
                        tran.Discount = 0
                        tran.NetPrice = IsNull(crl.txt_net_price.Text, 0)
                        tran.isUpdated = True
                        ClearPromotionStateAfterManualPriceEdit(tran)
                    Finally
                        suppressTransactionValueEvents = previousSuppressState
                    End Try
                    ' The row refresh and promotion recalculation run only once the flag is
                    ' restored and every field is set, so they see the finished line.
                    UpdateRowValues(tran.TranId, FeildName.NetPrice)
                    RecalculatePromotionsAfterCommittedLineEdit()
                End If

                ' This also runs after Cancel, showing the unchanged values; any display error is
                ' ignored.
                Try
                    ShowCustomerDisplayMessage(tran.ItemEnName, "", Format(tran.NetPrice, Currency_Format).ToString, Format(NetBill(), Currency_Format).ToString)
                Catch

                End Try
            End Using

        Catch ex As Exception
            MsgBox("EditNetPriceTransaction: " & ex.Message, "EditNetPriceTransaction", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' The net-price popup opens with its net price focused and selected: its TextChanged works
    ' only on the focused box.
    Private Sub crl_Shown(sender As Object, e As EventArgs)
        Dim crl = DirectCast(sender, frm_pos_edit_net_price)
        crl.txt_net_price.Focus()
        crl.txt_net_price.SelectAll()
    End Sub

    Private Sub EditQtyTransaction(ByVal selectedTran As BillTransaction)
        Try
            Safed_time = 0
            If selectedTran Is Nothing Then Exit Sub
            If selectedTran.IsComplimentary Then Exit Sub
            Select Case selectedTran.ItemType
                ' Lines of these two item types never reach the quantity popup.
                Case "Specific id", "ExpiryItem"
                    Exit Sub
            End Select
            If GetRights(Rights.qty, True) = False Then Exit Sub

            ' A return flagged ReturnRequiresFullInvoice must be returned whole, so its quantity
            ' is locked.
            If String.Equals(selectedTran.TranType, "SR", StringComparison.OrdinalIgnoreCase) AndAlso selectedTran.ReturnRequiresFullInvoice Then
                MsgBox("This return belongs to a promoted invoice. Its quantity cannot be changed; return the full invoice.", "Sales Return", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using crl As New QTY_Pop
                ' Returns are stored as negative quantities, so the popup shows the absolute value
                ' in invariant culture, e.g. -2.5 shows as "2.5".
                crl.txtFind.Text = Math.Abs(selectedTran.Qty).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
                crl.txtFind.SelectAll()
                If crl.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Val reads only a leading number, so non-numeric text gives 0 and the edit is
                    ' dropped with no message.
                    Dim newBaseQty As Decimal = Val(IsNull(crl.txtFind.Text, 0))
                    If newBaseQty = 0 Then Exit Sub

                    If String.Equals(selectedTran.TranType, "SR", StringComparison.OrdinalIgnoreCase) Then
                        If Not ValidateReturnQuantity(selectedTran, newBaseQty) Then Exit Sub
                    Else
                        Dim item_scan = selectedTran.Barcode
                        ' The barcode is looked up again to get the current OnHand; if nothing
                        ' matches, the edit is dropped silently.
                        Dim result = Get_Barcode_Details(item_scan, True)
                        If result.Count = 0 Then Exit Sub
                        If Not ValidateAvailableStockQty(selectedTran, newBaseQty, result.First.OnHand) Then Exit Sub
                    End If

                    Dim oldQty = selectedTran.Qty
                    ' Per-unit values come from the old line; with a zero old quantity they are 0,
                    ' so every scaled amount becomes 0. Example: Qty 2, NetPrice 10 and Discount 1
                    ' give 5 and 0.5 per unit, so a new quantity of 3 gives NetPrice 15 and
                    ' Discount 1.5.
                    Dim oldPricePerUnit = If(oldQty <> 0, selectedTran.NetPrice / oldQty, 0)
                    Dim oldDiscountPerUnit = If(oldQty <> 0, selectedTran.Discount / oldQty, 0)
                    Dim oldVatPerUnit = If(oldQty <> 0, selectedTran.VatAmt / oldQty, 0)

                    Dim isReturn = String.Equals(selectedTran.TranType, "SR", StringComparison.OrdinalIgnoreCase)
                    ' The sign is flipped after validation so that amounts scale negative too: a
                    ' return at Qty -2 and NetPrice -10 gives 5 per unit, so an entry of 3 yields
                    ' Qty -3 and NetPrice -15.
                    If isReturn Then newBaseQty = newBaseQty * -1
                    Dim previousSuppressState = suppressTransactionValueEvents
                    Try
                        suppressTransactionValueEvents = True
                        selectedTran.Qty = newBaseQty
                        selectedTran.Discount = newBaseQty * oldDiscountPerUnit
                        ' Only return lines have VatAmt rescaled here; a sales line keeps its
                        ' VatAmt.
                        If isReturn Then
                            selectedTran.VatAmt = newBaseQty * oldVatPerUnit
                            selectedTran.NetPrice = newBaseQty * oldPricePerUnit
                        Else
                            selectedTran.NetPrice = newBaseQty * oldPricePerUnit
                        End If
                        ' Gross is rebuilt from UnitPrice rather than scaled, so it ignores any
                        ' earlier discount.
                        selectedTran.Gross = newBaseQty * selectedTran.UnitPrice
                    Finally
                        suppressTransactionValueEvents = previousSuppressState
                    End Try

                    If CurrentBill IsNot Nothing AndAlso CurrentBill.PackageList IsNot Nothing Then
                        ' Package rows tied to this line through SubTranId are scaled by new/old
                        ' quantity. For example, old 2 and new 3 give a ratio of 1.5, so a package
                        ' Qty of 4 becomes 6. Both quantities share a sign on returns, so the
                        ' ratio stays positive.
                        For Each pkg In CurrentBill.PackageList.Where(Function(x) x.SubTranId = selectedTran.TranId)
                            Dim qtyRatio = If(oldQty = 0, 0, newBaseQty / oldQty)
                            pkg.Qty = Convert.ToDouble(pkg.Qty * qtyRatio)
                            pkg.NetPrice = Convert.ToDouble(pkg.NetPrice * qtyRatio)

                            pkg.Discount = Convert.ToDouble(pkg.Discount * qtyRatio)
                            pkg.VatAmt = Convert.ToDouble(pkg.VatAmt * qtyRatio)
                            pkg.CommissionAmt = Convert.ToDouble(pkg.CommissionAmt * qtyRatio)
                        Next
                    End If

                    selectedTran.isUpdated = True
                    ' Returns refresh only the NetPrice field and skip promotion recalculation;
                    ' sales lines refresh Qty and recalculate promotions.
                    If isReturn Then
                        UpdateRowValues(selectedTran.TranId, FeildName.NetPrice)
                    Else
                        UpdateRowValues(selectedTran.TranId, FeildName.Qty)
                        RecalculatePromotionsAfterCommittedLineEdit()
                    End If

                    Try
                        ' Any display error is ignored, so it cannot undo the edit already
                        ' applied.
                        ShowCustomerDisplayMessage(selectedTran.ItemEnName, "", Format(selectedTran.NetPrice, Currency_Format).ToString, Format(NetBill(), Currency_Format).ToString)
                    Catch

                    End Try
                End If
            End Using
        Catch ex As Exception
            MsgBox("EditQtyTransaction: " & ex.Message, "EditQtyTransaction", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a return quantity against what is left of the source sale line. That is the sold
    ''' quantity, minus what posted returns (status 'P') already took back, minus other return lines
    ''' on the current bill. Example: sold 5, returned 2 and another pending line for 1 leave 2
    ''' available, so a request of 3 is refused.
    ''' </summary>
    Private Function ValidateReturnQuantity(ByVal selectedTran As BillTransaction, ByVal requestedQty As Decimal) As Boolean
        If selectedTran Is Nothing OrElse String.IsNullOrWhiteSpace(selectedTran.ReturnFrom) Then Return False

        Dim refParts = selectedTran.ReturnFrom.Split("|"c)
        Dim sourceBillNo As Integer
        Dim sourceBranchCode As String = ""
        Dim sourceTranId As Integer
        If refParts.Length <> 3 OrElse Not Integer.TryParse(refParts(0), sourceBillNo) OrElse String.IsNullOrWhiteSpace(refParts(1)) OrElse Not Integer.TryParse(refParts(2), sourceTranId) Then
            MsgBox("The source sale reference is invalid. Remove this return line and select it again.", "Sales Return", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End If
        sourceBranchCode = refParts(1)

        Dim originalSoldQty As Decimal
        Dim alreadyReturnedQty As Decimal

        Using con = GetConnection(60)
            Using cmd As New SqlClient.SqlCommand("SELECT CONVERT(decimal(18, 3), ABS(ISNULL(SourceTran.Qty, 0))) AS sold_qty," &
                                                  " CONVERT(decimal(18, 3), ISNULL((SELECT SUM(ABS(ISNULL(ReturnTran.Qty, 0))) FROM dbo.pos_return_bill ReturnLink INNER JOIN dbo.Transactions ReturnTran ON ReturnTran.bill_no = ReturnLink.bill_no AND ReturnTran.tranid = ReturnLink.tranid AND ReturnTran.branch_code = ReturnLink.branch_code INNER JOIN dbo.Bill_Mast ReturnBill ON ReturnBill.Bill_no = ReturnTran.bill_no AND ReturnBill.branch_code = ReturnTran.branch_code WHERE ReturnLink.return_from_bill = SourceTran.bill_no AND ReturnLink.from_branch_code = SourceTran.branch_code AND ReturnLink.from_tranid = SourceTran.tranid AND ISNULL(ReturnBill.status, '') = 'P'), 0)) AS returned_qty" &
                                                  " FROM dbo.Transactions SourceTran" &
                                                  " WHERE SourceTran.bill_no = @bill_no AND SourceTran.branch_code = @branch_code AND SourceTran.tranid = @tranid AND SourceTran.tran_type = 'SA';", con)
                cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = sourceBillNo
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = sourceBranchCode
                cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = sourceTranId
                Using reader = cmd.ExecuteReader()
                    ' No row comes back when the source line is missing or its tran_type is not
                    ' 'SA'.
                    If Not reader.Read() Then
                        MsgBox("The original sale line was not found.", "Sales Return", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        Return False
                    End If
                    ' The SQL converts both columns to decimal(18,3) and wraps them in ISNULL, so
                    ' GetDecimal gets a non-null decimal.
                    originalSoldQty = reader.GetDecimal(0)
                    alreadyReturnedQty = reader.GetDecimal(1)
                End Using
            End Using
        End Using

        Dim pendingReturnQty As Decimal = 0
        If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing Then
            For Each tran As BillTransaction In CurrentBill.TranList
                ' The line being edited is matched by reference and skipped, so its old quantity
                ' is not counted against itself.
                If tran Is selectedTran Then Continue For
                If String.Equals(IsNull(tran.ReturnFrom, "").ToString, selectedTran.ReturnFrom, StringComparison.OrdinalIgnoreCase) Then
                    pendingReturnQty += Math.Abs(tran.Qty)
                End If
            Next
        End If

        ' Math.Max keeps the figure in the message at zero or above when recorded returns already
        ' exceed the sale.
        Dim availableReturnQty = Math.Max(0D, originalSoldQty - alreadyReturnedQty - pendingReturnQty)
        If requestedQty > availableReturnQty Then
            MsgBox("Only " & availableReturnQty.ToString("0.###") & " unit(s) remain available for return.", "Sales Return", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        ' A zero or negative request fails here without a message.
        Return requestedQty > 0
    End Function

    Public Structure LineResult
        Public Property BillNo As String
        Public Property TranId As Integer
        Public Property Tran As BillTransaction
    End Structure

    Public Class ProgressInfo
        Public Property Percent As Integer
        Public Property Message As String
    End Class

    ''' <summary>
    ''' InitShiftSafe runs on a thread-pool thread. After Await the code resumes on the UI thread,
    ''' where Set_Header_Info runs only when it returns True. An exception from the task comes back
    ''' at the Await and is caught below.
    ''' </summary>
    Private Async Sub Open_New_Shift()
        Try
            Dim done As Boolean = Await Task.Run(Function() InitShiftSafe(Me))
            If done Then
                Set_Header_Info()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open_New_Shift", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
