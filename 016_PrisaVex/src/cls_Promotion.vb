' Applies sales promotions to the in-memory bill held in currentBill and records their side
' effects. Apply_Promotions collects the bill's top-level item codes and loads active promotion
' headers and details, from a cached snapshot first and from SQL otherwise. It orders the headers
' by priority and doc_ref, drops items that earlier promotions already claimed, and hands each
' header to a quantity, amount-voucher or loyalty-points handler based on promotion_mode. The
' handlers write line discounts, VAT and net price, add to btn_promotion_discount, append loyalty
' ledger entries, and append SQL text that uses @bill_no and @sales_date placeholders to
' promotion_query. Bill-level VAT and net totals are then recomputed. Item lists move between
' methods as comma-separated single-quoted strings and are parsed back into sets.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Text

Public Class cls_Promotion
    Implements IDisposable

    Public Ask_Voucher_No As Boolean = True
    ''' <summary>
    ''' When False, Apply_Promotions sets DialogResult to OK at the end of every successful run,
    ''' whatever discount was found.
    ''' </summary>
    Public Show_Pop As Boolean
    ''' <summary>
    ''' When True, Amount_Discount_Percentage promotions are skipped entirely in Apply_Promotions,
    ''' so no vouchers or voucher SQL are produced.
    ''' </summary>
    Public TransactionCalculationMode As Boolean = False
    ''' <summary>
    ''' Price list that promotion headers must match; Load_Promotion_Dataset falls back to
    ''' Code.Default_Price_List_code when this is blank.
    ''' </summary>
    Public Selected_Price_List As String
    ''' <summary>
    ''' Bill read by the public methods and by the loyalty helpers; several private handlers take a
    ''' parameter of the same name that shadows this property inside them.
    ''' </summary>
    Public Property currentBill As LanriDex.BillMasterModel
    ''' <summary>
    ''' shift_date is converted with CDate in Apply_Promotions and picks which promotions are in
    ''' their date range; bill_vouch_note collects one line per manually entered voucher across
    ''' every promotion processed.
    ''' </summary>
    Public shift_date, promotion_mode, bill_vouch_note As String
    Private All_Promoted_Items As String
    ''' <summary>
    ''' Set to OK by Apply_Promotions when no promotion discount results or the popup is disabled;
    ''' otherwise it keeps its previous value.
    ''' </summary>
    Public DialogResult As DialogResult
    Public Property promotion_query As String
    ''' <summary>
    ''' btn_collect is overwritten by Get_Promotion_Discount with the sum of top-level line net
    ''' prices.
    ''' </summary>
    Public lbl_bill_discount, btn_collect, lbl_bill_vat, lbl_bill_amt As Decimal
    ''' <summary>
    ''' Running promotion total: the handlers add to it, and Get_Promotion_Discount later replaces
    ''' it with the sum of top-level line discounts.
    ''' </summary>
    Public btn_promotion_discount As Decimal
    ''' <summary>
    ''' Manually entered vouchers (table "list" with doc_ref and voucher_no); it lives on the
    ''' instance, so numbers entered for one promotion are still there when the voucher form opens
    ''' for the next one.
    ''' </summary>
    Dim dst_voucher As New DataSet

    ''' <summary>
    ''' Unlike the private overload, this includes sub-transaction lines too. For codes A and O'B it
    ''' returns 'A','O''B'.
    ''' </summary>
    Public Function Get_Bill_Items_List() As String
        Try
            ' A missing bill or transaction list yields an empty list instead of an error.
            If currentBill Is Nothing OrElse currentBill.TranList Is Nothing Then Return ""

            Dim items As New Text.StringBuilder
            For Each tran In currentBill.TranList
                ' A separator goes before every element but the first, so there is no trailing
                ' comma.
                If items.Length > 0 Then items.Append(","c)
                ' Embedded quotes are doubled so the list can sit inside an SQL IN clause or a
                ' DataTable filter literal.
                items.Append("'" & mycon.IsNull(tran.ItemCode, "").ToString.Replace("'", "''") & "'")
            Next

            Return items.ToString()
        Catch ex As Exception
            Code.MsgBox("Get_Bill_Items_List: " & ex.Message, "Get_Bill_Items_List", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Replaces, rather than adds to, btn_promotion_discount and btn_collect using the top-level
    ''' lines only. Example: lines with discount 5 and 0 and net 95 and 50 give
    ''' btn_promotion_discount 5 and btn_collect 145.
    ''' </summary>
    Public Sub Get_Promotion_Discount(ByVal currentBill As LanriDex.BillMasterModel)
        Try
            If currentBill Is Nothing OrElse currentBill.TranList Is Nothing Then Exit Sub

            Dim amt_Disc, ItemTotal As Double
            amt_Disc = 0 : ItemTotal = 0

            ' SubTranId = 0 limits the totals to top-level lines, so child lines are not counted
            ' twice.
            For Each tran In currentBill.TranList.Where(Function(x) x.SubTranId = 0)
                amt_Disc += Val(mycon.IsNull(tran.Discount, 0))
                ItemTotal += Val(mycon.IsNull(tran.NetPrice, 0))
            Next

            btn_collect = ItemTotal
            btn_promotion_discount = amt_Disc
        Catch ex As Exception
            Code.MsgBox("Get_Promotion_Discount: " & ex.Message, "Get_Promotion_Discount", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function Update_Total()
        Try

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", vbOKOnly, MsgBoxStyle.Critical, vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when at least one Vouch_Master row has this voucher number under this voucher
    ''' doc_ref. A database error is reported and read as False, meaning "not added".
    ''' </summary>
    Public Function Check_Voucher_Is_Added(Voucher_Doc_ref As String, Voucher_No As String) As Boolean
        Try
            Dim result As Integer = 0
            Using con As SqlConnection = Code.GetConnection(60)
                Dim q As String = "SELECT COUNT(voch_no) FROM Vouch_Master WHERE voch_no = @VOCH_NO AND doc_ref = @doc_ref;"
                Using cmd As New SqlCommand(q, con)
                    cmd.Parameters.AddWithValue("@doc_ref", Voucher_Doc_ref)
                    ' A null voucher number is sent as an empty string, so it only matches rows
                    ' stored with an empty voucher number.
                    cmd.Parameters.AddWithValue("@VOCH_NO", mycon.IsNull(Voucher_No, ""))
                    Using rd As SqlDataReader = cmd.ExecuteReader()
                        If rd.Read Then
                            result = Convert.ToInt32(rd(0))
                        End If
                    End Using
                End Using
            End Using
            ' COUNT always yields one row, so result is 0 only when nothing matched.
            Return result > 0
        Catch ex As Exception
            Code.MsgBox("Check_Voucher_Is_Added: " & ex.Message, "Check_Voucher_Is_Added", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Table 1 holds the detail rows, one per promotion item. The doc_ref is escaped for the
    ''' DataTable.Select filter literal. The result may repeat a code that appears on several detail
    ''' rows, but callers turn it into a set.
    ''' </summary>
    Public Function Get_Promotion_Items(ByVal dst_promotions As DataSet, ByVal doc_ref As String) As String
        Try
            ' A dataset without a details table gives an empty list, which Apply_Promotions treats
            ' as "skip this promotion".
            If dst_promotions Is Nothing OrElse dst_promotions.Tables.Count < 2 Then Return ""

            Dim items As New Text.StringBuilder
            For Each det In dst_promotions.Tables(1).Select("doc_ref='" & doc_ref.Replace("'", "''") & "'")
                ' Rows flagged is_excluded carry items that must never receive this promotion.
                If IsPromotionDetailExcluded(det) Then Continue For
                If items.Length > 0 Then items.Append(","c)
                items.Append("'" & det("item_code").ToString.Replace("'", "''") & "'")
            Next

            Return items.ToString()
        Catch ex As Exception
            Code.MsgBox("Get_Promotion_Items: " & ex.Message, "Get_Promotion_Items", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Sums Qty × Factor over every bill line, sub-lines included, whose code is in the list,
    ''' matching case-insensitively. Example: a line of item A with Qty 2 and Factor 6 adds 12.
    ''' </summary>
    Public Function Get_Total_Bill_Qty(ByVal items As String) As Decimal
        Try
            Dim itemCodes As HashSet(Of String)
            If currentBill Is Nothing OrElse currentBill.TranList Is Nothing Then Return 0D

            ' Quotes are stripped and entries trimmed so the quoted list format parses back into
            ' plain codes.
            itemCodes = New HashSet(Of String)(
                items.Replace("'", "").Split(","c).Select(Function(x) x.Trim()), StringComparer.OrdinalIgnoreCase
            )

            Return Convert.ToDecimal(
                currentBill.TranList.
                    Where(Function(tran) itemCodes.Contains(tran.ItemCode)).
                    Sum(Function(tran) Val(mycon.IsNull(tran.Qty, 0)) * Val(mycon.IsNull(tran.Factor, 1)))
            )
        Catch ex As Exception
            Code.MsgBox("Get_Total_Bill_Qty: " & ex.Message, "Get_Total_Bill_Qty", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return 0D
        End Try
    End Function


    ''' <summary>
    ''' Entry point. It returns False only when an amount-voucher promotion fails or is cancelled,
    ''' or when an exception occurs; a bill with nothing to promote returns True unchanged.
    ''' </summary>
    Public Function Apply_Promotions() As Boolean
        Try
            Update_Total()

            ' Calls the private overload, which lists top-level lines only. A Nothing bill makes
            ' that overload throw, and the Catch below reports it and returns False.
            Dim itemList As String = Get_Bill_Items_List(currentBill)
            If String.IsNullOrWhiteSpace(itemList) Then Return True

            ' Ledger entries are rebuilt from scratch on every run so re-applying promotions does
            ' not duplicate them.
            ResetLoyaltyBenefitLedger(currentBill)

            ' Seconds are dropped, so time windows are compared at minute precision.
            Dim currentTime As TimeSpan = New TimeSpan(DateTime.Now.Hour, DateTime.Now.Minute, 0)
            Dim dstAllPromotions As DataSet = Load_Promotion_Dataset(itemList, CDate(shift_date), Selected_Price_List, currentTime)
            ' When no headers apply, the method returns before totals are recomputed, leaving the
            ' bill as it was.
            If dstAllPromotions Is Nothing OrElse dstAllPromotions.Tables(0).Rows.Count = 0 Then Return True

            ' Lower priority_no runs first (100 when missing), with ties broken by the numeric
            ' doc_ref. Example: priority 1 / doc 20 runs before priority 100 / doc 5. Order
            ' matters because earlier promotions mark lines that later non-stacking promotions
            ' then skip.
            Dim orderedPromotions = dstAllPromotions.Tables(0).Rows.Cast(Of DataRow)().
                OrderBy(Function(row) GetPromotionPriority(row)).
                ThenBy(Function(row) Val(mycon.IsNull(row("doc_ref"), 0)))

            For Each promotionRow In orderedPromotions
                Dim promo_mode As String = promotionRow("promotion_mode").ToString()
                Dim doc_ref As String = promotionRow("doc_ref").ToString()
                ' Starts from this promotion's detail items and removes any already promoted on
                ' the bill unless the header allows it.
                Dim items As String = FilterPromotionItemsForRules(Get_Promotion_Items(dstAllPromotions, doc_ref), promotionRow)

                If String.IsNullOrWhiteSpace(items) Then Continue For
                ' Skips the promotion when none of its remaining items is on a top-level line.
                If Not Contains_TranItems(currentBill, items) Then Continue For

                ' Modes other than these three are ignored without error.
                Select Case promo_mode
                    Case "Qty"
                        Apply_Qty_Promotion(currentBill, promotionRow, items)
                    Case "Amount_Discount_Percentage"
                        ' Continue For here moves to the next promotion row, leaving the Select.
                        If TransactionCalculationMode Then Continue For
                        ' A cancelled voucher dialog stops the whole run. Discounts already
                        ' written by earlier promotions stay on the lines, and the bill totals
                        ' below are not refreshed.
                        If Not Apply_Amount_Discount_Promotion(currentBill, promotionRow, items) Then Return False
                    Case "Item_Qty_Points"
                        Apply_Qty_Points_Promotion(currentBill, promotionRow, items, dstAllPromotions)
                End Select
            Next

            ' The summary reads btn_promotion_discount before Get_Promotion_Discount replaces it
            ' with the sum of line discounts.
            Update_Bill_Level_Summary(currentBill)
            Get_Promotion_Discount(currentBill)

            If btn_promotion_discount = 0 Then
                DialogResult = DialogResult.OK
            End If
            If Not Show_Pop Then
                DialogResult = DialogResult.OK
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox("Apply_Promotions: " & ex.Message, "Apply_Promotions", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Top-level lines only (SubTranId = 0); no null check, so callers must pass a bill with a
    ''' transaction list.
    ''' </summary>
    Private Function Get_Bill_Items_List(currentBill As LanriDex.BillMasterModel) As String
        Dim items As New StringBuilder
        For Each tran In currentBill.TranList.Where(Function(x) x.SubTranId = 0)
            If items.Length > 0 Then items.Append(",")
            items.Append("'" & mycon.IsNull(tran.ItemCode, "").ToString.Replace("'", "''") & "'")
        Next
        Return items.ToString
    End Function

    ''' <summary>
    ''' True when at least one top-level line carries one of the listed codes; matching here uses
    ''' the default case-sensitive comparer.
    ''' </summary>
    Private Function Contains_TranItems(currentBill As LanriDex.BillMasterModel, items As String) As Boolean
        Dim itemCodes As New HashSet(Of String)(items.Replace("'", "").Split(","c).Select(Function(s) s.Trim()))
        Return currentBill.TranList.Any(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0)
    End Function

    ''' <summary>
    ''' The first promotion to touch a line keeps its doc_ref there; later promotions only set
    ''' Promoted. Either mark makes FilterPromotionItemsForRules treat the line as already promoted.
    ''' </summary>
    Private Sub SetPromotionMarker(tran As LanriDex.BillTransaction, promoDocRef As String)
        If tran Is Nothing Then Return

        If String.IsNullOrWhiteSpace(mycon.IsNull(tran.PromotionDocRef, "").ToString()) Then
            tran.PromotionDocRef = promoDocRef
        End If

        tran.Promoted = True
    End Sub

    ''' <summary>
    ''' Creates the ledger when absent and empties it otherwise, so a later Add never meets Nothing.
    ''' </summary>
    Private Sub ResetLoyaltyBenefitLedger(model As LanriDex.BillMasterModel)
        If model Is Nothing Then Return

        If model.LoyaltyBenefitLedger Is Nothing Then
            model.LoyaltyBenefitLedger = New List(Of LanriDex.LoyaltyBenefitLedgerEntry)
        Else
            model.LoyaltyBenefitLedger.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Only promotions with a non-blank loyalty_code equal, ignoring case, to the bill's loyalty
    ''' code match. A promotion without a code never matches. Example: "GOLD" matches a bill code of
    ''' "gold ".
    ''' </summary>
    Private Function PromotionMatchesBillLoyalty(promotionRow As DataRow) As Boolean
        If promotionRow Is Nothing Then Return False

        Dim promotionLoyaltyCode As String = If(HasColumn(promotionRow, "loyalty_code"), mycon.IsNull(promotionRow("loyalty_code"), "").ToString().Trim(), "")
        Dim billLoyaltyCode As String = mycon.IsNull(currentBill?.Bill?.LoyaltyCode, "").ToString().Trim()

        If String.IsNullOrWhiteSpace(promotionLoyaltyCode) Then Return False
        Return String.Equals(promotionLoyaltyCode, billLoyaltyCode, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Any exception while reading the customer is swallowed and gives "", which makes
    ''' AddLoyaltyBenefitLedgerEntry skip the entry.
    ''' </summary>
    Private Function CurrentCustomerCode() As String
        Try
            If currentBill IsNot Nothing AndAlso currentBill.Customer IsNot Nothing Then
                Return mycon.IsNull(currentBill.Customer.CustomerCode, "").ToString().Trim()
            End If
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' A line counts as a reversal when its TranType is SR or CR or its quantity is negative.
    ''' Otherwise the bill type decides: SR, CN or CR. With tran Nothing only the bill type is
    ''' checked, and any exception yields False.
    ''' </summary>
    Private Function IsReversalTransaction(tran As LanriDex.BillTransaction) As Boolean
        Try
            If tran IsNot Nothing Then
                Dim tranType As String = mycon.IsNull(tran.TranType, "").ToString().Trim()
                If String.Equals(tranType, "SR", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(tranType, "CR", StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If

                If Val(mycon.IsNull(tran.Qty, 0)) < 0 Then
                    Return True
                End If
            End If

            Dim billType As String = mycon.IsNull(currentBill?.Bill?.BillType, "").ToString().Trim()
            Return String.Equals(billType, "SR", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(billType, "CN", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(billType, "CR", StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ReturnFrom is pipe-separated: field 0 is the source bill number and field 2 the source
    ''' transaction id, while field 1 is not used. Example: "1502|X|7" gives 1502 and 7. A field
    ''' that is missing or not an integer leaves that output as Nothing.
    ''' </summary>
    Private Sub ParseReturnSource(tran As LanriDex.BillTransaction,
                                  ByRef sourceBillNo As Integer?,
                                  ByRef sourceTranId As Integer?)
        ' Both outputs are reset first, so callers never see values from an earlier call.
        sourceBillNo = Nothing
        sourceTranId = Nothing

        If tran Is Nothing OrElse String.IsNullOrWhiteSpace(mycon.IsNull(tran.ReturnFrom, "").ToString()) Then Return

        Dim parts = tran.ReturnFrom.Split("|"c)
        Dim billNo As Integer
        Dim trnId As Integer

        If parts.Length > 0 AndAlso Integer.TryParse(parts(0), billNo) Then
            sourceBillNo = billNo
        End If

        If parts.Length > 2 AndAlso Integer.TryParse(parts(2), trnId) Then
            sourceTranId = trnId
        End If
    End Sub

    ''' <summary>
    ''' The sign comes only from reversal status and the input sign is discarded. Example: -3 on a
    ''' normal sale becomes 3, and 3 on a return line becomes -3.
    ''' </summary>
    Private Function SignedLoyaltyValue(tran As LanriDex.BillTransaction, value As Decimal) As Decimal
        If value = 0D Then Return 0D

        If IsReversalTransaction(tran) Then
            Return -Math.Abs(value)
        End If

        Return Math.Abs(value)
    End Function

    ''' <summary>
    ''' Price per selling unit times quantity. Example: UnitPrice 12, Factor 6, qty 4 gives 2 × 4 =
    ''' 8. A Factor of 0 is treated as 1 to avoid dividing by zero.
    ''' </summary>
    Private Function TransactionEligibleAmount(tran As LanriDex.BillTransaction, qty As Decimal) As Decimal
        If tran Is Nothing Then Return 0D

        Dim factor As Decimal = CDec(Val(mycon.IsNull(tran.Factor, 1)))
        If factor = 0D Then factor = 1D
        Dim unitPricePerSellingUnit As Decimal = CDec(Val(mycon.IsNull(tran.UnitPrice, 0)) / factor)
        Return unitPricePerSellingUnit * qty
    End Function

    ''' <summary>
    ''' Appends one ledger entry to currentBill. The entry is skipped without notice when the
    ''' benefit type is not POINTS, DISCOUNT or VOUCHER, when the promotion has no doc_ref, or when
    ''' the bill has no customer code. tran may be Nothing for bill-level voucher entries: line
    ''' number and tran id then become 0, item and barcode Nothing, and the user comes from the
    ''' bill.
    ''' </summary>
    Private Sub AddLoyaltyBenefitLedgerEntry(tran As LanriDex.BillTransaction,
                                             promotionRow As DataRow,
                                             benefitType As String,
                                             pointsDelta As Decimal,
                                             discountAmt As Decimal,
                                             voucherDocRef As String,
                                             eligibleAmount As Decimal,
                                             qty As Decimal)
        Try
            If currentBill Is Nothing Then Return

            If currentBill.LoyaltyBenefitLedger Is Nothing Then
                currentBill.LoyaltyBenefitLedger = New List(Of LanriDex.LoyaltyBenefitLedgerEntry)
            End If

            ' Concatenating "" turns a Nothing benefit type into an empty string, so Trim cannot
            ' fail; the type is compared in upper case.
            Dim normalizedType As String = (benefitType & "").Trim().ToUpperInvariant()
            If normalizedType <> "POINTS" AndAlso normalizedType <> "DISCOUNT" AndAlso normalizedType <> "VOUCHER" Then Return

            Dim promotionDocRef As String = mycon.IsNull(promotionRow("doc_ref"), "").ToString().Trim()
            If promotionDocRef = "" Then Return

            Dim customerCode As String = CurrentCustomerCode()
            If customerCode = "" Then Return

            ' Every amount is signed the same way, so all values of a return-line entry come out
            ' negative.
            Dim signedPoints As Decimal = SignedLoyaltyValue(tran, pointsDelta)
            Dim signedDiscount As Decimal = SignedLoyaltyValue(tran, discountAmt)
            Dim signedEligibleAmount As Decimal = SignedLoyaltyValue(tran, eligibleAmount)
            Dim signedQty As Decimal = SignedLoyaltyValue(tran, qty)
            Dim sourceBillNo As Integer? = Nothing
            Dim sourceTranId As Integer? = Nothing
            ParseReturnSource(tran, sourceBillNo, sourceTranId)

            ' SalesDate falls back to today when the bill has no sales date (Date.MinValue).
            currentBill.LoyaltyBenefitLedger.Add(New LanriDex.LoyaltyBenefitLedgerEntry With {
                .LineSn = If(tran Is Nothing, 0, tran.SN),
                .BranchCode = mycon.IsNull(currentBill.Bill?.branchCode, "").ToString(),
                .BillNo = CInt(Val(mycon.IsNull(currentBill.Bill?.BillNo, 0))),
                .TranId = If(tran Is Nothing, 0, tran.TranId),
                .CustCode = customerCode,
                .LoyaltyCode = mycon.IsNull(currentBill.Bill?.LoyaltyCode, "").ToString(),
                .PromotionDocRef = promotionDocRef,
                .ItemCode = If(tran Is Nothing, Nothing, mycon.IsNull(tran.ItemCode, "").ToString()),
                .Barcode = If(tran Is Nothing, Nothing, mycon.IsNull(tran.Barcode, "").ToString()),
                .Qty = signedQty,
                .EligibleAmount = signedEligibleAmount,
                .BenefitType = normalizedType,
                .PointsDelta = signedPoints,
                .DiscountAmt = signedDiscount,
                .VoucherDocRef = If(String.IsNullOrWhiteSpace(voucherDocRef), Nothing, voucherDocRef),
                .SourceBillNo = sourceBillNo,
                .SourceTranId = sourceTranId,
                .IsReversal = IsReversalTransaction(tran),
                .SalesDate = If(currentBill.Bill IsNot Nothing AndAlso currentBill.Bill.SalesDate <> Date.MinValue, currentBill.Bill.SalesDate, Date.Today),
                .UserId = If(tran Is Nothing, mycon.IsNull(currentBill.Bill?.UserName, "").ToString(), mycon.IsNull(tran.userID, "").ToString()),
                .PosId = mycon.IsNull(currentBill.Bill?.PosId, "").ToString()
            })
        Catch ex As Exception
            Code.MsgBox("AddLoyaltyBenefitLedgerEntry: " & ex.Message, "AddLoyaltyBenefitLedgerEntry", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Case-insensitive set parsed from a quoted list; blank entries are skipped. Example:
    ''' "'A','b',''" gives {A, b}, and "a" would then match A.
    ''' </summary>
    Private Function BuildItemCodeSet(items As String) As HashSet(Of String)
        Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If String.IsNullOrWhiteSpace(items) Then Return result

        For Each itemCode In items.Replace("'", "").Split(","c)
            Dim currentItem As String = itemCode.Trim()
            If currentItem = "" Then Continue For
            result.Add(currentItem)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Lets optional columns be absent from a row's table, as happens with cache snapshots or
    ''' databases without the newer columns.
    ''' </summary>
    Private Function HasColumn(row As DataRow, columnName As String) As Boolean
        Return row IsNot Nothing AndAlso
               row.Table IsNot Nothing AndAlso
               row.Table.Columns.Contains(columnName)
    End Function

    ''' <summary>
    ''' Looks up sys.columns by OBJECT_ID. A table that does not exist gives NULL there, so the
    ''' answer is simply False instead of an error.
    ''' </summary>
    Private Function DbColumnExists(con As SqlConnection, tableName As String, columnName As String) As Boolean
        If con Is Nothing Then Return False

        Using cmd As New SqlCommand("SELECT CASE WHEN EXISTS (SELECT 1 FROM sys.columns WHERE object_id = OBJECT_ID(@table_name) AND name = @column_name) THEN 1 ELSE 0 END;", con)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function
    ''' <summary>
    ''' A missing column or a null value means the detail row is not excluded.
    ''' </summary>
    Private Function IsPromotionDetailExcluded(row As DataRow) As Boolean
        If Not HasColumn(row, "is_excluded") Then Return False
        Return Convert.ToBoolean(mycon.IsNull(row("is_excluded"), False))
    End Function

    ''' <summary>
    ''' Priority is 100 when the column is missing, null or not an integer; smaller numbers are
    ''' applied first.
    ''' </summary>
    Private Function GetPromotionPriority(row As DataRow) As Integer
        If Not HasColumn(row, "priority_no") Then Return 100

        Dim priority As Integer
        If Integer.TryParse(mycon.IsNull(row("priority_no"), "100").ToString(), priority) Then
            Return priority
        End If

        Return 100
    End Function

    ''' <summary>
    ''' Stacking is off unless the column exists and is true.
    ''' </summary>
    Private Function PromotionAllowsStacking(row As DataRow) As Boolean
        If Not HasColumn(row, "allow_stacking") Then Return False
        Return Convert.ToBoolean(mycon.IsNull(row("allow_stacking"), False))
    End Function

    ''' <summary>
    ''' Promoted items are excluded by default: a missing column or null value gives True.
    ''' </summary>
    Private Function PromotionExcludesPromotedItems(row As DataRow) As Boolean
        If Not HasColumn(row, "exclude_promoted_items") Then Return True
        Return Convert.ToBoolean(mycon.IsNull(row("exclude_promoted_items"), True))
    End Function

    ''' <summary>
    ''' 0 means no cap, and a negative value is clamped to 0, so it also means no cap.
    ''' </summary>
    Private Function PromotionMaxDiscount(row As DataRow) As Decimal
        If Not HasColumn(row, "max_discount_amt") Then Return 0D
        Return Math.Max(0D, CDec(Val(mycon.IsNull(row("max_discount_amt"), 0))))
    End Function

    ''' <summary>
    ''' Defaults to "Percentage"; Apply_Amount_Discount_Promotion treats every value other than
    ''' "Fixed_Amount" as a percentage.
    ''' </summary>
    Private Function PromotionDiscountValueType(row As DataRow) As String
        If Not HasColumn(row, "discount_value_type") Then Return "Percentage"

        Dim valueType As String = mycon.IsNull(row("discount_value_type"), "Percentage").ToString()
        If String.IsNullOrWhiteSpace(valueType) Then Return "Percentage"
        Return valueType
    End Function

    ''' <summary>
    ''' Inverse of BuildItemCodeSet: skips blanks, doubles quotes and wraps each code in single
    ''' quotes.
    ''' </summary>
    Private Function BuildQuotedItemList(itemCodes As IEnumerable(Of String)) As String
        Dim items As New StringBuilder

        For Each itemCode In itemCodes
            If String.IsNullOrWhiteSpace(itemCode) Then Continue For
            If items.Length > 0 Then items.Append(","c)
            items.Append("'" & itemCode.Replace("'", "''") & "'")
        Next

        Return items.ToString()
    End Function

    ''' <summary>
    ''' Removes items already promoted on a top-level line unless the header both allows stacking
    ''' and does not exclude promoted items. Example: stacking true with exclude false keeps the
    ''' items; stacking true with exclude true, or stacking false, removes them. Missing columns
    ''' give stacking false, so removal applies.
    ''' </summary>
    Private Function FilterPromotionItemsForRules(itemList As String, promotionRow As DataRow) As String
        Dim itemCodes As HashSet(Of String) = BuildItemCodeSet(itemList)
        If itemCodes.Count = 0 Then Return ""

        If (Not PromotionAllowsStacking(promotionRow) OrElse PromotionExcludesPromotedItems(promotionRow)) AndAlso
           currentBill IsNot Nothing AndAlso currentBill.TranList IsNot Nothing Then

            For Each tran In currentBill.TranList.Where(Function(x) x IsNot Nothing AndAlso x.SubTranId = 0)
                ' The set ignores case, so a line coded "abc" matches detail code "ABC".
                If Not itemCodes.Contains(mycon.IsNull(tran.ItemCode, "").ToString()) Then Continue For

                Dim alreadyPromoted As Boolean = False
                ' A failure while reading the markers leaves the line counted as not promoted.
                Try
                    alreadyPromoted = tran.Promoted OrElse
                        Not String.IsNullOrWhiteSpace(mycon.IsNull(tran.PromotionDocRef, "").ToString())
                Catch
                End Try

                If alreadyPromoted Then
                    ' Removing the code drops it for every line with that code, not only the
                    ' promoted one.
                    itemCodes.Remove(mycon.IsNull(tran.ItemCode, "").ToString())
                End If
            Next
        End If

        Return BuildQuotedItemList(itemCodes)
    End Function

    ''' <summary>
    ''' Limits a new discount to what remains under the promotion's cap. Example: cap 50, already
    ''' given 40, new 25 gives 10; with 50 already given it gives 0, which makes the callers stop. A
    ''' cap of 0 or less returns the amount unchanged.
    ''' </summary>
    Private Function LimitPromotionDiscount(discountAmt As Decimal,
                                            runningPromotionDiscount As Decimal,
                                            maxDiscount As Decimal) As Decimal
        If maxDiscount <= 0D Then Return discountAmt

        Dim remainingAllowedDiscount As Decimal = maxDiscount - runningPromotionDiscount
        If remainingAllowedDiscount <= 0D Then Return 0D

        Return Math.Min(discountAmt, remainingAllowedDiscount)
    End Function

    Private Sub ApplyPromotionDiscountToTransaction(tran As LanriDex.BillTransaction,
                                                    discountAmt As Decimal,
                                                    promotionRow As DataRow)
        If tran Is Nothing Then Return

        ' A stacking promotion adds to the line's existing discount; any other promotion
        ' overwrites it, discarding an earlier discount on that line.
        If PromotionAllowsStacking(promotionRow) Then
            tran.Discount = Code.Currency(CDec(Val(mycon.IsNull(tran.Discount, 0))) + discountAmt, True)
        Else
            tran.Discount = Code.Currency(discountAmt, True)
        End If

        ' Marks the line after discounting so later non-stacking promotions filter it out.
        SetPromotionMarker(tran, promotionRow("doc_ref").ToString())
    End Sub

    ''' <summary>
    ''' Builds the same two-table shape as the SQL path from a snapshot keyed by shift date and
    ''' price list. It returns Nothing only when the snapshot or one of its tables is absent, which
    ''' makes the caller query the database. A snapshot with both tables ends the lookup even when
    ''' no rows survive the filters.
    ''' </summary>
    Private Function LoadPromotionDatasetFromCache(items As String, shiftDate As DateTime, priceList As String, currentTime As TimeSpan) As DataSet
        Dim snapshot As DataSet = PromotionCacheService.GetSnapshot(shiftDate.Date, priceList)

        If snapshot Is Nothing OrElse Not snapshot.Tables.Contains("header") OrElse Not snapshot.Tables.Contains("details") Then
            Return Nothing
        End If

        Dim itemCodes As HashSet(Of String) = BuildItemCodeSet(items)
        Dim result As New DataSet
        ' Clone copies only the schema, so ImportRow below fills fresh tables without touching the
        ' shared snapshot.
        Dim headerTable As DataTable = snapshot.Tables("header").Clone()
        Dim detailTable As DataTable = snapshot.Tables("details").Clone()
        headerTable.TableName = "header"
        detailTable.TableName = "details"

        Dim validPromotionDocs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each headerRow As DataRow In snapshot.Tables("header").Rows
            ' Fields of a deleted row cannot be read, so such rows are skipped before any column
            ' access.
            If headerRow.RowState = DataRowState.Deleted Then Continue For
            ' Sales_Price promotions are excluded here, as in the SQL path, because
            ' Apply_Promotions has no handler for them.
            If String.Equals(mycon.IsNull(headerRow("promotion_mode"), "").ToString(), "Sales_Price", StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not PromotionCacheService.IsTimeActive(headerRow, currentTime) Then Continue For

            headerTable.ImportRow(headerRow)
            validPromotionDocs.Add(mycon.IsNull(headerRow("doc_ref"), "").ToString())
        Next

        For Each detailRow As DataRow In snapshot.Tables("details").Rows
            If detailRow.RowState = DataRowState.Deleted Then Continue For
            ' A detail row is kept only when its header survived, its item is on the bill and its
            ' own time window is active.
            If Not validPromotionDocs.Contains(mycon.IsNull(detailRow("doc_ref"), "").ToString()) Then Continue For
            If Not itemCodes.Contains(mycon.IsNull(detailRow("item_code"), "").ToString()) Then Continue For
            If Not PromotionCacheService.IsTimeActive(detailRow, currentTime) Then Continue For

            detailTable.ImportRow(detailRow)
        Next

        ' Adding header before details keeps Tables(0) and Tables(1) in the same order the SQL
        ' path produces.
        result.Tables.Add(headerTable)
        result.Tables.Add(detailTable)
        Return result
    End Function
    ''' <summary>
    ''' Returns header and detail tables for the shift date, price list and time. An empty item list
    ''' returns a DataSet with no tables, and an error returns Nothing after a message.
    ''' </summary>
    Private Function Load_Promotion_Dataset(items As String, shiftDate As DateTime, priceList As String, currentTime As TimeSpan) As DataSet
        Try
            If String.IsNullOrWhiteSpace(items) Then Return New DataSet()

            Dim normalizedPriceList As String = (priceList & "").Trim()
            ' A blank price list falls back to the default price list code.
            If String.IsNullOrWhiteSpace(normalizedPriceList) Then normalizedPriceList = (Code.Default_Price_List_code & "").Trim()

            Dim cacheDataset As DataSet = LoadPromotionDatasetFromCache(items, shiftDate, normalizedPriceList, currentTime)
            If cacheDataset IsNot Nothing Then Return cacheDataset

            Using con As SqlConnection = Code.GetConnection(60)
                ' The schema is probed first so the query also runs against databases that lack
                ' the time columns or is_excluded.
                Dim hasPromotionTimeColumns As Boolean = DbColumnExists(con, "dbo.sc_promotion_header", "from_time") AndAlso DbColumnExists(con, "dbo.sc_promotion_header", "to_time")
                Dim hasExcludeColumn As Boolean = DbColumnExists(con, "dbo.sc_promotion_details", "is_excluded")
                ' Without the column, a constant false is selected under the same name, so
                ' IsPromotionDetailExcluded sees every row as included.
                Dim excludedSelect As String = If(hasExcludeColumn, "d.is_excluded", "CAST(0 AS bit) AS is_excluded")
                Dim promotionTimeFilter As String = ""

                If hasPromotionTimeColumns Then
                    ' A null bound means always active. When from is not after to, the window is
                    ' same-day: 09:00–17:00 at 12:30 is active. When from is after to, it crosses
                    ' midnight: 22:00–02:00 is active at 01:15 but not at 12:00.
                    promotionTimeFilter = "AND (h.from_time IS NULL OR h.to_time IS NULL OR " &
                        "(h.from_time <= h.to_time AND @current_time BETWEEN h.from_time AND h.to_time) OR " &
                        "(h.from_time > h.to_time AND (@current_time >= h.from_time OR @current_time <= h.to_time))) "
                End If

                Dim sql As String = ""
                ' First result set: headers valid on the shift date, active, not Sales_Price, and
                ' on the chosen price list.
                sql &= "SELECT * FROM sc_promotion_header h " &
                       "WHERE (CONVERT(datetime, @shift_date) BETWEEN h.from_date AND h.to_date) " &
                       "AND ISNULL(h.active, 0) = 1 " &
                       "AND h.promotion_mode <> 'Sales_Price' " &
                       "AND h.price_list = @Selected_Price_List "
                sql &= promotionTimeFilter & ";"
                ' Second result set: details joined to the same header filters and limited to the
                ' bill's items. The header's loyalty_code is copied onto each detail row.
                sql &= " SELECT d.doc_ref, d.item_code, d.barcode, h.loyalty_code, d.promotion_price, " & excludedSelect & " " &
                       "FROM sc_promotion_details d " &
                       "INNER JOIN sc_promotion_header h ON d.doc_ref = h.doc_ref " &
                       "WHERE (CONVERT(datetime, @shift_date) BETWEEN h.from_date AND h.to_date) " &
                       "AND ISNULL(h.active, 0) = 1 " &
                       "AND h.promotion_mode <> 'Sales_Price' " &
                       "AND h.price_list = @Selected_Price_List " & promotionTimeFilter &
                       "AND d.item_code IN (" & items & ");"
                Using cmd As New SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@shift_date", shiftDate)
                    cmd.Parameters.Add("@Selected_Price_List", SqlDbType.VarChar, 50).Value = normalizedPriceList
                    cmd.Parameters.Add("@current_time", SqlDbType.Time).Value = currentTime
                    Dim adp As New SqlDataAdapter(cmd)
                    Dim result As New DataSet
                    ' Filling from two SELECTs gives two tables in statement order, matching the
                    ' Tables(0)/Tables(1) indexing used elsewhere.
                    adp.Fill(result)
                    Return result
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Promotion_Dataset: " & ex.Message, "Load_Promotion_Dataset", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Buy-X-get-Y: every full buy_qty of matching quantity earns get_qty units free, given to the
    ''' cheapest lines first. Example: buy 2 get 1 with lines A (3 @ 10) and B (2 @ 15) gives total
    ''' 5 and Fix(5/2) × 1 = 2 free units; A comes first and gets 2 × 10 = 20 off, leaving nothing
    ''' for B.
    ''' </summary>
    Private Sub Apply_Qty_Promotion(ByVal currentBill As LanriDex.BillMasterModel, promotionRow As DataRow, ByVal itemList As String)
        Try
            Dim itemCodes As New HashSet(Of String)(itemList.Replace("'", "").Split(","c).Select(Function(s) s.Trim()))
            ' Quantity is counted in base units (Qty × Factor) over top-level lines only.
            Dim totalQty As Decimal = Convert.ToDecimal(
                currentBill.TranList.Where(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0).
                    Sum(Function(x) Val(mycon.IsNull(x.Qty, 0)) * Val(mycon.IsNull(x.Factor, 1))))

            Dim buyQty As Decimal = CDec(Val(mycon.IsNull(promotionRow("buy_qty"), 0)))
            Dim getQty As Decimal = CDec(Val(mycon.IsNull(promotionRow("get_qty"), 0)))

            If totalQty < buyQty Then Return

            Dim remainingFreeQty As Decimal = Fix(totalQty / buyQty) * getQty
            Dim totalPromotionDiscount As Decimal = 0D
            Dim maxPromotionDiscount As Decimal = PromotionMaxDiscount(promotionRow)

            ' Sorting by UnitPrice puts the free units on the lowest-priced lines.
            For Each tran In currentBill.TranList.
                Where(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0).
                OrderBy(Function(x) Val(mycon.IsNull(x.UnitPrice, 0)))

                If remainingFreeQty <= 0D Then Exit For

                Dim tranQty As Decimal = CDec(Val(mycon.IsNull(tran.Qty, 0)) * Val(mycon.IsNull(tran.Factor, 1)))
                ' Price is divided by Factor so it is per base unit, matching how tranQty is
                ' counted; a Factor of 0 is treated as 1.
                Dim unitPricePerSellingUnit As Decimal = CDec(Val(mycon.IsNull(tran.UnitPrice, 0)) / If(Val(mycon.IsNull(tran.Factor, 1)) = 0, 1, tran.Factor))

                Dim discountAmt As Decimal = 0D

                ' A line larger than the free quantity left gets only the rest. An equal line uses
                ' it all up. A smaller line is fully discounted and reduces the free quantity
                ' left.
                Select Case tranQty
                    Case Is > remainingFreeQty
                        discountAmt = unitPricePerSellingUnit * remainingFreeQty
                        remainingFreeQty = 0D
                    Case remainingFreeQty
                        discountAmt = unitPricePerSellingUnit * tranQty
                        remainingFreeQty = 0D
                    Case Is < remainingFreeQty
                        discountAmt = unitPricePerSellingUnit * tranQty
                        remainingFreeQty -= tranQty
                End Select

                discountAmt = LimitPromotionDiscount(discountAmt, totalPromotionDiscount, maxPromotionDiscount)
                ' Once the cap is used up, no further lines are discounted.
                If discountAmt <= 0D Then Exit For

                ApplyPromotionDiscountToTransaction(tran, discountAmt, promotionRow)
                totalPromotionDiscount += discountAmt
                ' The line total uses the line's own Qty (not × Factor) less its full discount,
                ' which may include stacked amounts. Example: 10 × 3 − 20 = 10; at 5% VAT that
                ' gives 0.5, so the net price is 10.5. VAT is rounded to the currency's decimals
                ' with banker's rounding.
                Dim tranTotal As Decimal = (tran.UnitPrice * tran.Qty) - tran.Discount
                If tranTotal > 0 Then
                    Dim vatPerc As Decimal = CDec(Val(mycon.IsNull(tran.TaxPercentage, 0)))
                    tran.VatAmt = Math.Round(tranTotal * (vatPerc / 100), Code.Default_Currency_Decimal, MidpointRounding.ToEven)
                Else
                    tran.VatAmt = 0
                End If
                tran.NetPrice = Code.Currency(tranTotal + tran.VatAmt, False)
            Next

            ' Adds this promotion's discount to the running total used by
            ' Update_Bill_Level_Summary.
            btn_promotion_discount += CDbl(Code.Currency(totalPromotionDiscount, True))
        Catch ex As Exception
            Code.MsgBox("Apply_Qty_Promotion: " & ex.Message, "Apply_Qty_Promotion", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Loyalty promotion in two stages. First, Fix(total / buy_qty) × get_qty points are split
    ''' across the matching lines as ledger entries. Then each line whose detail row has a
    ''' promotion_price below its regular unit price gets the difference as a discount. Nothing
    ''' happens unless the bill's loyalty code matches the promotion's.
    ''' </summary>
    Private Sub Apply_Qty_Points_Promotion(ByVal currentBill As LanriDex.BillMasterModel,
                                           promotionRow As DataRow,
                                           ByVal itemList As String,
                                           ByVal dstPromo As DataSet)
        Try
            Dim itemCodes As New HashSet(Of String)(itemList.Replace("'", "").Split(","c).Select(Function(s) s.Trim()))
            If Not PromotionMatchesBillLoyalty(promotionRow) Then Return

            Dim matchingTran As List(Of LanriDex.BillTransaction) = currentBill.TranList.
                Where(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0).ToList()

            Dim totalQty As Decimal = CDec(matchingTran.Sum(Function(t) Val(mycon.IsNull(t.Qty, 0)) * Val(mycon.IsNull(t.Factor, 1))))
            Dim buyQty As Decimal = CDec(Val(mycon.IsNull(promotionRow("buy_qty"), 0)))
            If totalQty < buyQty Then Return

            Dim promoDocRef As String = promotionRow("doc_ref").ToString()

            Dim qtyRemaining As Decimal = totalQty
            Dim totalPromotionDiscount As Decimal = 0D
            Dim maxPromotionDiscount As Decimal = PromotionMaxDiscount(promotionRow)
            Dim getQty As Decimal = CDec(Val(mycon.IsNull(promotionRow("get_qty"), 0)))
            ' Example: 7 units with buy 3 get 1 gives Fix(7/3) × 1 = 2 points.
            Dim remainingFreeQty As Decimal = Fix(totalQty / buyQty) * getQty

            ' Each line except the last gets its share of the quantity, rounded to 3 decimals away
            ' from zero, and the last line takes whatever remains so the shares add up exactly.
            ' Example: 2 points over three lines of quantity 1 gives 0.667, 0.667 and 0.666.
            If remainingFreeQty <> 0D AndAlso totalQty > 0D Then
                Dim pointsRemaining As Decimal = remainingFreeQty
                Dim countRemaining As Integer = matchingTran.Count
                For Each tran In matchingTran
                    Dim tranQty As Decimal = CDec(Val(mycon.IsNull(tran.Qty, 0)) * Val(mycon.IsNull(tran.Factor, 1)))
                    Dim movedPoints As Decimal

                    If countRemaining <= 1 Then
                        movedPoints = pointsRemaining
                    Else
                        movedPoints = Math.Round(remainingFreeQty * (tranQty / totalQty), 3, MidpointRounding.AwayFromZero)
                        pointsRemaining -= movedPoints
                    End If

                    countRemaining -= 1

                    ' A line with zero quantity gets zero points and no ledger entry.
                    If movedPoints <> 0D Then
                        AddLoyaltyBenefitLedgerEntry(tran, promotionRow, "POINTS", movedPoints, 0D, Nothing, TransactionEligibleAmount(tran, tranQty), tranQty)
                    End If
                Next
            End If

            ' This promotion's own line for an item, the one that holds its promotion_price.
            Dim promoRowOf = Function(itemCode As String) dstPromo.Tables(1).Select("doc_ref = '" & promoDocRef.Replace("'", "''") & "' AND item_code = '" & mycon.IsNull(itemCode, "").ToString.Replace("'", "''") & "'").FirstOrDefault
            ' Lines are processed from the lowest promotion_price upward, using FactorPrice for
            ' lines without a detail row.
            Dim orderedTran = currentBill.TranList.
                Where(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0).
                OrderBy(Function(t)
                            Dim orderRow = promoRowOf(t.ItemCode)
                            Return If(orderRow IsNot Nothing, Val(mycon.IsNull(orderRow("promotion_price"), 0)), Val(mycon.IsNull(t.FactorPrice, 0)))
                        End Function)

            For Each tran In orderedTran

                ' qtyRemaining starts at the full matched quantity and drops only for lines
                ' actually priced, so it runs out only after every matching line has been counted.
                If qtyRemaining <= 0D Then Exit For
                Dim tranQty As Decimal = CDec(Val(mycon.IsNull(tran.Qty, 0)) * Val(mycon.IsNull(tran.Factor, 1)))
                Dim promoRow = promoRowOf(tran.ItemCode)
                If promoRow Is Nothing Then Continue For

                Dim promoPrice As Decimal = CDec(Val(mycon.IsNull(promoRow("promotion_price"), 0)))
                Dim regularUnitPrice As Decimal = CDec(Val(mycon.IsNull(tran.UnitPrice, 0)) / If(Val(mycon.IsNull(tran.Factor, 1)) = 0, 1, tran.Factor))
                ' Skips lines without a positive promotion price and lines already cheaper than
                ' the promotion price, so the discount is never negative. Example: regular 12,
                ' promotion 9, qty 4 gives 12 off.
                If promoPrice <= 0D OrElse regularUnitPrice < promoPrice Then Continue For

                Dim applyQty As Decimal
                Dim discountAmt As Decimal
                Select Case tranQty
                    Case Is > qtyRemaining
                        applyQty = qtyRemaining
                        discountAmt = (regularUnitPrice - promoPrice) * qtyRemaining
                        qtyRemaining = 0D
                    Case qtyRemaining
                        applyQty = tranQty
                        discountAmt = (regularUnitPrice - promoPrice) * tranQty
                        qtyRemaining = 0D
                    Case Is < qtyRemaining
                        applyQty = tranQty
                        discountAmt = (regularUnitPrice - promoPrice) * tranQty
                        qtyRemaining -= tranQty
                End Select

                discountAmt = LimitPromotionDiscount(discountAmt, totalPromotionDiscount, maxPromotionDiscount)
                If discountAmt <= 0D Then Exit For

                ApplyPromotionDiscountToTransaction(tran, discountAmt, promotionRow)
                totalPromotionDiscount += discountAmt
                ' The eligible amount is the regular price of the quantity discounted, which here
                ' is the whole line quantity.
                AddLoyaltyBenefitLedgerEntry(tran, promotionRow, "DISCOUNT", 0D, discountAmt, Nothing, regularUnitPrice * applyQty, applyQty)

                ' VAT and net price are recalculated the same way as in Apply_Qty_Promotion.
                Dim lineTotal As Decimal = (tran.UnitPrice * tran.Qty) - tran.Discount
                If lineTotal > 0 Then
                    Dim vatPerc As Decimal = CDec(Val(mycon.IsNull(tran.TaxPercentage, 0)))
                    tran.VatAmt = Math.Round(lineTotal * (vatPerc / 100), Code.Default_Currency_Decimal, MidpointRounding.ToEven)
                Else
                    tran.VatAmt = 0
                End If
                tran.NetPrice = Code.Currency(lineTotal + tran.VatAmt, False)
            Next
            btn_promotion_discount += CDbl(Code.Currency(totalPromotionDiscount, True))

        Catch ex As Exception
            Code.MsgBox("Apply_Qty_Points_Promotion: " & ex.Message, "Apply_Qty_Points_Promotion", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Bill VAT is the sum of top-level line VAT for VatMode 1 or 2; other modes are left out. When
    ''' a promotion discount exists, the bill-level DiscAmt is cleared and the net amount is the sum
    ''' of line nets. Otherwise the existing DiscAmt is subtracted. Example: nets 100 and 50 with
    ''' DiscAmt 10 and no promotion give 140.
    ''' </summary>
    Private Sub Update_Bill_Level_Summary(currentBill As LanriDex.BillMasterModel)
        Try
            If currentBill Is Nothing OrElse currentBill.Bill Is Nothing Then Return

            Dim billInfo = currentBill.Bill
            billInfo.VatAmt = Code.Currency(currentBill.TranList.
                Where(Function(t) t.SubTranId = 0 AndAlso (t.VatMode = 1 Or t.VatMode = 2)).
                Sum(Function(t) Val(mycon.IsNull(t.VatAmt, 0))), False)

            If btn_promotion_discount > 0 Then
                currentBill.Bill.DiscAmt = 0
                billInfo.NetAmt = Code.Currency(currentBill.TranList.
                    Where(Function(t) t.SubTranId = 0).
                    Sum(Function(t) Val(mycon.IsNull(t.NetPrice, 0))), False)
            Else
                billInfo.NetAmt = CDbl(Code.Currency(currentBill.TranList.
                    Where(Function(t) t.SubTranId = 0).
                    Sum(Function(t) Val(mycon.IsNull(t.NetPrice, 0))), False)) - Val(mycon.IsNull(currentBill.Bill.DiscAmt, 0))
            End If
        Catch ex As Exception
            Code.MsgBox("Update_Bill_Level_Summary: " & ex.Message, "Update_Bill_Level_Summary", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Spend threshold: each full each_amt of matched net value earns one voucher instead of a line
    ''' discount. Returns False only when the manual voucher dialog is cancelled or an error occurs.
    ''' </summary>
    Private Function Apply_Amount_Discount_Promotion(ByVal currentBill As LanriDex.BillMasterModel, promotionRow As DataRow, ByVal itemList As String) As Boolean
        Try
            Dim itemCodes As New HashSet(Of String)(itemList.Replace("'", "").Split(","c).Select(Function(s) s.Trim()))
            Dim vouch_doc_ref As String = mycon.IsNull(promotionRow("doc_ref"), "")

            Dim totalAmount As Decimal = currentBill.TranList.
                Where(Function(t) itemCodes.Contains(t.ItemCode) AndAlso t.SubTranId = 0).
                Sum(Function(t) Val(mycon.IsNull(t.NetPrice, 0)))
            Dim requiredAmount As Decimal = Val(mycon.IsNull(promotionRow("each_amt"), 0))

            ' A threshold not reached, or a zero each_amt, is not a failure; returning here also
            ' avoids dividing by zero below.
            If totalAmount < requiredAmount Or requiredAmount = 0 Then Return True

            Dim discountPercentage As Decimal = Val(mycon.IsNull(promotionRow("get_discount"), 0))
            Dim autoGenerateVouchers As Boolean = mycon.IsNull(promotionRow("auto_generate_voucher_no"), 0)
            Dim fromDate As String = Format(CDate(mycon.IsNull(promotionRow("from_date"), Now)), Code.GlobalDatedFromat)
            Dim toDate As String = Format(CDate(mycon.IsNull(promotionRow("to_date"), Now)), Code.GlobalDatedFromat)
            Dim paymentMethod As String = mycon.IsNull(promotionRow("payment_method"), "")
            Dim voucherDocRef As String = mycon.IsNull(promotionRow("Voucher_Doc_ref"), "")

            ' Example: matched total 250 with each_amt 100 gives 2 vouchers. At 10 percent each
            ' voucher is 10, for 20 in total; with Fixed_Amount and get_discount 15 each is 15,
            ' for 30.
            Dim voucherCount As Integer = Fix(totalAmount / requiredAmount)
            Dim isFixedAmount As Boolean = String.Equals(PromotionDiscountValueType(promotionRow), "Fixed_Amount", StringComparison.OrdinalIgnoreCase)
            Dim discountPerVoucher As Decimal = If(isFixedAmount,
                discountPercentage,
                Code.Currency(requiredAmount * discountPercentage / 100, False))
            Dim totalPromotionDiscount As Decimal = If(isFixedAmount,
                Code.Currency(discountPercentage * voucherCount, True),
                Code.Currency(requiredAmount * voucherCount * discountPercentage / 100, True))

            Dim maxPromotionDiscount As Decimal = PromotionMaxDiscount(promotionRow)
            ' The total is capped first and then split evenly, so the vouchers add up to the
            ' capped total. Example: a cap of 25 on a fixed 30 gives 2 vouchers of 12.5.
            totalPromotionDiscount = LimitPromotionDiscount(totalPromotionDiscount, 0D, maxPromotionDiscount)
            If voucherCount > 0 AndAlso totalPromotionDiscount > 0D Then
                discountPerVoucher = Code.Currency(totalPromotionDiscount / voucherCount, True)
            End If

            ' The benefit counts toward the promotion total but is not written onto any line's
            ' Discount.
            btn_promotion_discount += totalPromotionDiscount

            ' The lines are marked with this promotion's doc_ref so later non-stacking promotions
            ' skip them.
            For Each tran In currentBill.TranList.Where(Function(x) itemCodes.Contains(x.ItemCode) AndAlso x.SubTranId = 0)
                SetPromotionMarker(tran, vouch_doc_ref)
            Next

            ' Manual path: the cashier types voucher numbers into a dialog. Each number adds a row
            ' to dst_voucher, an insert to promotion_query and a line to bill_vouch_note.
            If autoGenerateVouchers = False Then
                ' The voucher table is created once and reused, so numbers from earlier promotions
                ' stay available to the form.
                If IsNothing(dst_voucher) OrElse dst_voucher.Tables.Count = 0 Then
                    dst_voucher = New DataSet
                    dst_voucher.Tables.Add("list")
                    dst_voucher.Tables("list").Columns.Add("doc_ref", GetType(String))
                    dst_voucher.Tables("list").Columns.Add("voucher_no", GetType(String))
                End If
                Dim voucherForm As New frm_voucher_no
                voucherForm.dst_voucher = dst_voucher
                voucherForm.Voucher_Doc_ref = voucherDocRef
                voucherForm.lbl_voucher_count.Text = voucherCount
                If voucherForm.ShowDialog() = DialogResult.OK Then
                    For Each voucherNo As String In voucherForm.ListBox1.Items
                        dst_voucher.Tables(0).Rows.Add(voucherDocRef, voucherNo)
                        ' A truthy multi_used value adds "Multi Used" to the note text.
                        Dim multiUsedText As String = If(mycon.IsNull(promotionRow("multi_used"), 0), "Multi Used", "")
                        If Not String.IsNullOrWhiteSpace(promotion_query) Then promotion_query &= vbNewLine
                        promotion_query &= "insert into bill_vouchers (bill_no, voucher_no, doc_ref, amt, sales_date) " &
                                           $"values (@bill_no, '{voucherNo.Replace("'", "''")}', '{voucherDocRef.Replace("'", "''")}', {discountPerVoucher}, @sales_date);"
                        Dim billNote As String = $"Voucher: {voucherNo} And Amount Is : {discountPerVoucher} {Code.Default_Currency_Code} {multiUsedText}"
                        If String.IsNullOrWhiteSpace(bill_vouch_note) Then
                            bill_vouch_note = billNote
                        Else
                            bill_vouch_note &= vbNewLine & billNote
                        End If
                    Next
                    ' The added rows are marked unchanged, so the table shows no pending edits.
                    dst_voucher.AcceptChanges()
                    If currentBill.Bill IsNot Nothing Then currentBill.Bill.VoucherNote = bill_vouch_note
                Else
                    Return False
                End If
            Else
                ' Automatic path: one voucher for the combined amount, numbered 1 + the count of
                ' existing vouchers under the voucher doc_ref. The DECLARE names carry the
                ' promotion doc_ref so several promotions can sit in one batch without redeclaring
                ' a variable. The voucher is valid from from_date and expires on to_date.
                Dim multiUsedText As String = If(mycon.IsNull(promotionRow("multi_used"), 0), "Multi Used", "")
                Dim sb As New Text.StringBuilder
                Dim doc As String = promotionRow("doc_ref")
                Dim total = discountPerVoucher * voucherCount
                sb.AppendLine($"DECLARE @NewLineChar{doc} AS CHAR(2); SET @NewLineChar{doc} = (CHAR(13) + CHAR(10));")
                sb.AppendLine($"DECLARE @vouch{doc} INT; SET @vouch{doc} = 1 + ISNULL((SELECT COUNT(VOCH_NO) FROM Vouch_Master WHERE DOC_REF = '{voucherDocRef.Replace("'", "''")}'), 0);")
                sb.AppendLine("INSERT INTO Vouch_Master (DOC_REF, ISS_DATE, Amt, VOCH_NO, used, status, expire_date, valid_date) " &
                              $"VALUES ('{voucherDocRef.Replace("'", "''")}', '{Format(Now, Code.GlobalDatedFromat)}', {total}, @vouch{doc}, 'N', 'Open', '{toDate}', '{fromDate}');")
                sb.AppendLine("INSERT INTO bill_vouchers (bill_no, voucher_no, doc_ref, amt, sales_date) " &
                              $"VALUES (@bill_no, @vouch{doc}, '{voucherDocRef.Replace("'", "''")}', {total}, @sales_date);")
                sb.AppendLine("UPDATE bill_mast SET voucher_note = ISNULL(voucher_note, '') + " &
                              $"N'Voucher ' + CONVERT(VARCHAR(50), @vouch{doc}) + N' And Amount Is :{total} {Code.Default_Currency_Code} {multiUsedText}' + @NewLineChar{doc} " &
                              "WHERE bill_no = @bill_no;")
                If Not String.IsNullOrWhiteSpace(promotion_query) Then promotion_query &= vbNewLine
                promotion_query &= sb.ToString
            End If

            ' Loyalty bills also get one bill-level VOUCHER ledger entry for the (possibly capped)
            ' total, with the matched amount as the eligible amount.
            If PromotionMatchesBillLoyalty(promotionRow) Then
                AddLoyaltyBenefitLedgerEntry(Nothing, promotionRow, "VOUCHER", 0D, totalPromotionDiscount, voucherDocRef, totalAmount, 0D)
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox("Apply_Amount_Discount_Promotion: " & ex.Message, "Apply_Amount_Discount_Promotion", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds two updates for one transaction. VAT is first zeroed where the line total (price ×
    ''' qty − discount) is 0, and net_price is then recalculated as line total + VAT. The order
    ''' matters: zero-total lines must lose their VAT before the net price is recalculated, or they
    ''' keep a nonzero net.
    ''' </summary>
    Public Function Get_Vat_Query(ByVal pro_query As String, ByVal tranid As Integer, ByVal item_code As String) As String
        Try
            Dim q As New Text.StringBuilder
            q.AppendLine("UPDATE transactions")
            q.AppendLine("SET vat_amt = 0")
            q.AppendLine("WHERE ((ISNULL(Unit_Price, 0) * qty) - ISNULL(amt_disc, 0)) = 0 AND tranid = " & tranid & ";")
            q.AppendLine("UPDATE transactions")
            q.AppendLine("SET net_price = ((ISNULL(Unit_Price, 0) * qty) - ISNULL(amt_disc, 0)) + ISNULL(vat_amt, 0)")
            q.AppendLine("WHERE tranid = " & tranid & ";")

            Return q.ToString

        Catch ex As Exception
            Code.MsgBox("Get_Vat_Query: " & ex.Message, "Get_Vat_Query", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sums the net price of the matching top-level lines and, as a side effect, marks each of them
    ''' with the promotion doc_ref, so later non-stacking promotions filter those items out.
    ''' </summary>
    Public Function Get_Promotion_Items_Amount(ByVal items As String, ByVal promotion_doc_ref As String) As Decimal
        Try
            If currentBill Is Nothing OrElse currentBill.TranList Is Nothing Then Return 0D

            Dim itemCodes As New HashSet(Of String)(
                items.Replace("'", "").Split(","c).Select(Function(x) x.Trim()), StringComparer.OrdinalIgnoreCase
            )

            Dim total As Decimal = 0D

            For Each tran In currentBill.TranList
                If itemCodes.Contains(tran.ItemCode) AndAlso tran.SubTranId = 0 Then
                    total += Val(mycon.IsNull(tran.NetPrice, 0))
                    SetPromotionMarker(tran, promotion_doc_ref)
                End If
            Next

            Return total
        Catch ex As Exception
            Code.MsgBox("Get_Promotion_Items_Amount: " & ex.Message, "Get_Promotion_Items_Amount", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return 0D
        End Try
    End Function
    ''' <summary>
    ''' Percentage of the grid width, rounded with CLng before integer division. Example: 25 percent
    ''' of a 640-pixel grid gives 16000 \ 100 = 160.
    ''' </summary>
    Public Function get_column_width(dg As DataGridView, perc As Decimal) As Integer
        Dim g_width As Integer = CLng(perc * dg.Width) \ 100
        Return g_width
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Standard dispose pattern: the flag turns repeat calls into no-ops, and the disposing branch
    ''' releases nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then

            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
