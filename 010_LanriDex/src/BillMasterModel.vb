' Holds every part of one bill (header, line items, payments, packages, kitchen printers, customer
' and related lists) and derives receipt figures from them. The constructor fills each writable
' list or constructible property by reflection, so callers can add to collections at once, and
' Clear later resets the same object in place, also by reflection. Read-only properties compute
' VAT groupings, totals, change due and a QR string on every read, so JSON written by ToJson runs
' them as well. ToJson, FromJson and Clone move the model through Json.NET, and ToDataSet flattens
' it into named DataTables. Most members catch their own exceptions, show a message box and return
' a neutral value such as 0, an empty string or Nothing.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

Public Class BillMasterModel

    ' ============================================================
    '  CONSTRUCTOR  — auto-initialise every List<>/collection
    '  property so UI, JSON and helper code can freely call
    '  .Add() / iterate without triggering NullReferenceException.
    ' ============================================================
    Public Sub New()
        ' One Try covers the whole loop. If creating or assigning any property throws, the message
        ' box is shown and every property not yet reached stays Nothing.
        Try
            Dim modelType As Type = Me.GetType()
            ' Only public instance properties are scanned. The computed read-only properties
            ' further down fail the CanWrite test, and private fields are not touched here.
            Dim props As PropertyInfo() = modelType.GetProperties(BindingFlags.Instance Or BindingFlags.Public)

            For Each prop As PropertyInfo In props
                ' Must be writable to process
                If Not prop.CanWrite Then Continue For

                Dim propType As Type = prop.PropertyType

                ' Skip all value types (int, decimal, enums, structs)
                If propType.IsValueType Then Continue For

                ' Skip if someone already assigned a value (shouldn't happen, but safe)
                If prop.GetValue(Me, Nothing) IsNot Nothing Then Continue For

                ' --- Only initialise reference types that CAN be constructed ---

                ' 1. Generic List<T>
                If propType.IsGenericType AndAlso propType.GetGenericTypeDefinition() Is GetType(List(Of )) Then
                    ' Activator builds an empty list of the exact element type, for example
                    ' List(Of BillTransaction) for TranList. Every list property therefore starts
                    ' at Count 0 rather than Nothing.
                    Dim listInstance = Activator.CreateInstance(propType)
                    prop.SetValue(Me, listInstance, Nothing)
                    Continue For
                End If

                ' 2. Plain class with a public parameterless constructor
                Dim ctor As ConstructorInfo = propType.GetConstructor(Type.EmptyTypes)
                ' A class-typed property gets a fresh default instance only when its type has a
                ' public parameterless constructor, and that type's own constructor runs here.
                ' String has no such constructor, so a String property would stay Nothing.
                If ctor IsNot Nothing Then
                    Dim instance = Activator.CreateInstance(propType)
                    prop.SetValue(Me, instance, Nothing)
                End If
            Next

        Catch ex As Exception
            MsgBox("BillMasterModel.New init failed: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ' ============================================================
    '  PROPERTIES
    ' ============================================================
    Public Property Bill As BillInfo
    ''' <summary>
    ''' Line items. The totals below treat entries with SubTranId 0 as main lines and every other
    ''' entry as a sub-line.
    ''' </summary>
    Public Property TranList As List(Of BillTransaction)
    Public Property DeletedTrans As List(Of BillTransaction)
    Public Property VoidTrans As List(Of BillTransaction)
    Public Property PackageList As List(Of PackageItem)
    Public Property KidsList As List(Of KidsTransaction)
    Public Property LeasingList As List(Of LeasingTransaction)
    Public Property PaymentList As List(Of PaymentDetail)
    Public Property ChequeList As List(Of ChequePayment)
    Public Property Reservation As List(Of AppHeader)
    Public Property BillHeader As BillHeaderInfo
    Public Property KitchenPrinters As List(Of KitchenPrinterItem)
    Public Property RestaurantTableTran As RestaurantTableTranModel
    Public Property Customer As CustomerMaster
    Public Property DocumentAdjustments As List(Of DocumentAdjustment)
    Public Property SchedualBillDetails As SchedualBill
    ''' <summary>Loyalty points, discounts and vouchers the promotions gave on this bill.</summary>
    Public Property LoyaltyBenefitLedger As List(Of LoyaltyBenefitLedgerEntry)

    ''' <summary>
    ''' Returns the Base64-encoded QR image string,
    ''' generated at print-time from live bill data, or Bill.QRBase64Override when that is set.
    '''
    ''' Returns String.Empty under any of these conditions:
    '''   • COUNTRY is not "SA"
    '''   • CompanyVatRef is blank / empty
    '''   • Generator returns empty
    ''' </summary>
    Public ReadOnly Property QRBase64 As String
        Get
            Try
                ' A stored override wins before any guard, so it is returned even when BillHeader
                ' is missing or the country is not SA. Only Bill itself must be present.
                If Bill IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(Bill.QRBase64Override) Then Return Bill.QRBase64Override
                ' ── Guard: Bill and BillHeader must be populated ───────
                If Bill Is Nothing OrElse BillHeader Is Nothing Then
                    Return String.Empty
                End If

                ' ── Guard: VAT number must be configured (SA only) ─────
                ' Compare against trimmed values.
                Dim vatRef As String = If(BillHeader.CompanyVatRef, String.Empty).Trim()
                ' Both values are trimmed, so a country of " sa " still passes the check below,
                ' and a VAT number made only of spaces counts as blank.
                Dim country As String = If(BillHeader.COUNTRY, String.Empty).Trim()

                If String.IsNullOrWhiteSpace(vatRef) Then
                    ' No VAT → plain retail receipt — don't show QR
                    Return String.Empty
                End If

                ' The comparison ignores case, so "sa" or "Sa" qualify as well as "SA".
                If Not String.Equals(country, "SA", StringComparison.OrdinalIgnoreCase) Then
                    ' Non-Saudi merchant — don't show QR
                    Return String.Empty
                End If

                ' ── Pull fields from Bill and BillHeader ───────────────
                Dim billNo As String = If(Bill.BillNo, String.Empty)

                Dim saleDT As DateTime
                ' stampdatetime is read through its string form and the current culture. When it
                ' is blank or cannot be parsed, the current clock time is used instead, so two
                ' reads of this property can encode different times for the same bill.
                If Not DateTime.TryParse(Convert.ToString(Bill.stampdatetime), saleDT) Then
                    saleDT = DateTime.Now
                End If

                Dim netAmt As Double
                ' TryParse leaves 0 when the text does not parse, and its Boolean result is not
                ' checked. A bad amount therefore produces a QR with a zero figure rather than an
                ' error; the VAT amount below works the same way.
                Double.TryParse(Convert.ToString(Bill.NetAmt), netAmt)

                Dim vatAmt As Double
                Double.TryParse(Convert.ToString(Bill.VatAmt), vatAmt)

                ' CompanyEnName is passed as read, without the Nothing-to-empty fallback applied
                ' to the bill number and VAT number.
                Dim saleCompanyName As String = BillHeader.CompanyEnName

                ' ── Generate QR Base64 ─────────────────────────────────
                Dim base64 As String = SolviLorQR.GetQR_Base64(
                    billNo,
                    saleCompanyName,
                    saleDT,
                    netAmt,
                    vatAmt,
                    vatRef)

                ' Whitespace-only output from the generator is turned into String.Empty, matching
                ' the other no-QR cases.
                If String.IsNullOrWhiteSpace(base64) Then Return String.Empty
                Return base64

            Catch ex As Exception
                ' Any failure, including one inside the generator, shows a message box on this
                ' read and yields String.Empty. ToJson serialises this property, so serialising
                ' the model can raise the same box.
                MsgBox("QRBase64: " & ex.Message, MsgBoxStyle.Critical, "QRBase64")
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Groups non-zero-tax line items by tax header, rate and names and returns
    ''' one VatSummary record per group.
    ''' Returns Nothing when TranList is empty.
    ''' </summary>
    Public ReadOnly Property VatSummary As List(Of VatSummary)
        Get
            ' result starts as an empty list. A failure inside the grouping returns that empty
            ' list, while a missing or empty TranList returns Nothing, so callers must handle both
            ' outcomes.
            Dim result As New List(Of VatSummary)
            Try
                ' Past this check, Nothing entries and lines with a zero header id or zero rate
                ' are left out. The anonymous key compares all four Key fields, so two lines with
                ' the same header and rate but different English or Arabic names land in separate
                ' groups.
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return Nothing

                ' Group by TaxHeaderId + TaxPercentage so two codes at the
                ' same rate but different IDs stay separate.
                Dim groups = TranList _
                    .Where(Function(t) t IsNot Nothing _
                        AndAlso t.TaxHeaderId <> 0 _
                        AndAlso t.TaxPercentage <> 0D) _
                    .GroupBy(Function(t) New With {
                        Key t.TaxHeaderId,
                        Key t.TaxPercentage,
                        Key t.TaxEnName,
                        Key t.TaxArName
                    })

                ' Each group becomes one VatSummary. For example, header 5 at 15% with lines (qty
                ' 2, price 10, discount 1) and (qty 1, price 5, discount 0) gives TaxableAmt 19 +
                ' 5 = 24 and TotalVatAmt equal to the sum of those two lines' VatAmt.
                result = groups.Select(Function(g)
                                           Dim item As New VatSummary
                                           item.TaxHeaderId = g.Key.TaxHeaderId.ToString()
                                           item.TaxPercentage = CDbl(g.Key.TaxPercentage)
                                           item.TotalVatAmt = CDbl(g.Sum(Function(x) x.VatAmt))
                                           ' Unlike TaxableTotal, sub-lines are included here.
                                           ' When taxed sub-lines exist, the groups' TaxableAmt
                                           ' can add up to more than TaxableTotal.
                                           item.TaxableAmt = CDbl(g.Sum(Function(x) (x.Qty * x.UnitPrice) - x.Discount))
                                           item.TaxEnName = g.Key.TaxEnName
                                           item.TaxArName = g.Key.TaxArName
                                           Return item
                                       End Function).ToList()
            Catch ex As Exception
                MsgBox("BillMasterModel.VatSummary: " & ex.Message, MsgBoxStyle.Critical)
            End Try
            Return result
        End Get
    End Property


    ''' <summary>
    ''' Sum of VAT amounts for every line item in the transaction list.
    ''' Safe against Nothing list items and an empty TranList.
    ''' </summary>
    Public ReadOnly Property TotalVatAmt As Double
        Get
            Try
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return 0D
                ' Every non-Nothing line counts, including sub-lines and untaxed lines. This total
                ' can therefore differ from the sum of VatSummary's TotalVatAmt, which drops lines
                ' with a zero header or zero rate.
                Return CDbl(TranList.Where(Function(t) t IsNot Nothing).Sum(Function(t) t.VatAmt))
            Catch ex As Exception
                MsgBox("BillMasterModel.TotalVatAmt: " & ex.Message, MsgBoxStyle.Critical, "TotalVatAmt")
                Return 0D
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Total of main line items that carry tax.
    ''' Safe against Nothing list items and an empty TranList.
    ''' </summary>
    Public ReadOnly Property TaxableTotal As Double
        Get
            Try
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return 0D

                ' Only main lines (SubTranId 0) with a non-zero tax header and rate count. Qty,
                ' UnitPrice and Discount each pass through Val, and each line total is summed as
                ' Decimal before conversion to Double. For example, 3 x 4.5 less 1.5 gives 12.
                Dim total As Double =
                    CDbl(TranList _
                    .Where(Function(t) t IsNot Nothing _
                     AndAlso t.TaxHeaderId <> 0 _
                     AndAlso t.TaxPercentage <> 0D _
                     AndAlso t.SubTranId = 0) _
                    .Sum(Function(t) CDec(Val(t.Qty) * Val(t.UnitPrice) - Val(t.Discount))))

                Return total

            Catch ex As Exception
                MsgBox("BillMasterModel.TaxableTotal: " & ex.Message, MsgBoxStyle.Critical, "TaxableTotal")
                Return 0D
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sum of (qty * unitPrice) for every main line item in the transaction list.
    ''' Safe against Nothing list items and an empty TranList.
    ''' </summary>
    Public ReadOnly Property TotalTranAmount As Double
        Get
            Try
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return 0D
                ' Discount is not subtracted and sub-lines are excluded. Main lines (2 x 10) and
                ' (1 x 5) give 25, whatever their discounts and whatever sub-lines sit beside
                ' them.
                Return CDbl(TranList.Where(Function(t) t IsNot Nothing _
                                           AndAlso t.SubTranId = 0).Sum(Function(t) CDec(Val(t.Qty) * Val(t.UnitPrice))))
            Catch ex As Exception
                MsgBox("BillMasterModel.TotalTranAmount: " & ex.Message, MsgBoxStyle.Critical, "TotalTranAmount")
                Return 0D
            End Try
        End Get
    End Property

    Public ReadOnly Property PaidAmt As Double
        Get
            Try
                If PaymentList Is Nothing OrElse PaymentList.Count = 0 Then Return 0D
                ' LcAmt is summed across all payment entries; FcAmt is not used. Unlike the
                ' transaction totals there is no Nothing filter, so a Nothing entry ends in the
                ' Catch and the result is 0.
                Return PaymentList.Sum(Function(p) p.LcAmt)
            Catch ex As Exception
                MsgBox("BillMasterModel.PaidAmt: " & ex.Message, MsgBoxStyle.Critical, "PaidAmt")
                Return 0D
            End Try
        End Get
    End Property
    Public ReadOnly Property BillAmt As Double
        Get
            Try
                If Bill Is Nothing Then Return 0D
                ' Returns the amount stored on Bill rather than recomputing it from TranList. It
                ' reflects whatever Bill holds when read.
                Return Bill.Amt
            Catch ex As Exception
                MsgBox("BillMasterModel.BillAmt: " & ex.Message, MsgBoxStyle.Critical, "BillAmt")
                Return 0D
            End Try
        End Get
    End Property
    Public ReadOnly Property BillNetAmt As Double
        Get
            Try
                If Bill Is Nothing Then Return 0D
                ' Stored net amount from Bill. ChangeAmt compares payments against this value, not
                ' against any total computed from the lines.
                Return Bill.NetAmt
            Catch ex As Exception
                MsgBox("BillMasterModel.BillNetAmt: " & ex.Message, MsgBoxStyle.Critical, "BillNetAmt")
                Return 0D
            End Try
        End Get
    End Property
    Public ReadOnly Property BillNetPrice As Double
        Get
            Try
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return 0D
                ' Sums NetPrice over every line, sub-lines included. TotalTranDiscount below does
                ' the same for Discount, and neither skips Nothing entries.
                Return CDbl(TranList.Sum(Function(t) t.NetPrice))
            Catch ex As Exception
                MsgBox("BillMasterModel.BillNetPrice: " & ex.Message, MsgBoxStyle.Critical, "BillNetPrice")
                Return 0D
            End Try
        End Get
    End Property
    Public ReadOnly Property TotalTranDiscount As Double
        Get
            Try
                If TranList Is Nothing OrElse TranList.Count = 0 Then Return 0D
                Return CDbl(TranList.Sum(Function(t) t.Discount))
            Catch ex As Exception
                MsgBox("BillMasterModel.BillNetAmt: " & ex.Message, MsgBoxStyle.Critical, "BillNetAmt")
                Return 0D
            End Try
        End Get
    End Property


    Public ReadOnly Property ChangeAmt As Double
        Get
            Try
                ' Absolute values let a return bill, where both amounts are negative, be handled
                ' like a sale. Paid 100 against net 87.5 gives 12.5. Paid -50 against net -50
                ' gives 0. Paid 40 against net 50 gives -10, which is floored to 0.
                Dim diff = Math.Abs(PaidAmt) - Math.Abs(BillNetAmt)
                If diff > 0D Then Return diff
                Return 0D
            Catch ex As Exception
                MsgBox("BillMasterModel.ChangeAmt: " & ex.Message, MsgBoxStyle.Critical, "ChangeAmt")
                Return 0D
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Serialise this object to a JSON string.
    ''' Null values are omitted; reference loops are ignored.
    ''' Returns "{}" on any unrecoverable error.
    ''' </summary>
    ''' <param name="indent">True (default) = indented for readability; False = compact for network payload.</param>
    Public Function ToJson(Optional indent As Boolean = True) As String
        Dim ctx As String = "BillMasterModel.ToJson"
        Try
            ' NullValueHandling.Ignore drops members that are Nothing, so VatSummary is omitted
            ' when TranList is empty. ReferenceLoopHandling.Ignore skips a member that points back
            ' to an object already being written instead of throwing.
            Dim settings As New JsonSerializerSettings With {
                .NullValueHandling = NullValueHandling.Ignore,
                .Formatting = If(indent, Formatting.Indented, Formatting.None),
                .ReferenceLoopHandling = ReferenceLoopHandling.Ignore
            }
            ' Json.NET also writes the read-only computed properties, such as QRBase64, VatSummary
            ' and the totals. Each call evaluates them at that moment, including their message
            ' boxes on failure.
            Return JsonConvert.SerializeObject(Me, settings)
        Catch ex As Exception
            MsgBox(ctx & ": " & ex.Message, MsgBoxStyle.Critical, ctx)
            Return "{}"
        End Try
    End Function

    ''' <summary>
    ''' Deserialise a JSON string back into a BillMasterModel object.
    ''' Unknown JSON properties are silently ignored so round-trip is stable
    ''' even if fields are added or removed.
    ''' Returns Nothing on parse failure.
    ''' </summary>
    Public Shared Function FromJson(json As String) As BillMasterModel
        Dim ctx As String = "BillMasterModel.FromJson"
        Try
            If String.IsNullOrWhiteSpace(json) Then Return Nothing
            ' DateParseHandling.None keeps date-looking JSON strings as text. String members such
            ' as Bill's stampdatetime come back exactly as written instead of being parsed as
            ' dates and reformatted.
            Dim settings As New JsonSerializerSettings With {
                .NullValueHandling = NullValueHandling.Ignore,
                .ReferenceLoopHandling = ReferenceLoopHandling.Ignore,
                .MissingMemberHandling = MissingMemberHandling.Ignore,
                .DateParseHandling = DateParseHandling.None
            }
            ' Json.NET runs the public parameterless constructor first. List properties absent
            ' from the JSON still come back as empty lists, and lists present in it are filled
            ' into those constructed instances.
            Return JsonConvert.DeserializeObject(Of BillMasterModel)(json, settings)
        Catch ex As Exception
            MsgBox(ctx & ": " & ex.Message, MsgBoxStyle.Critical, ctx)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a fully independent deep copy of this BillMasterModel.
    ''' Implemented via JSON round-trip: serialise to string then
    ''' deserialise into a new object. No shared references between
    ''' the original and the clone.
    ''' Returns Nothing on any error; caller must null-check.
    ''' </summary>
    Public Function Clone() As BillMasterModel
        Try
            ' Json.NET default settings are used here, not the settings of ToJson and FromJson.
            ' Nothing values are written, a reference loop raises and ends in the Catch with
            ' Nothing, and the copy's constructor runs before its values are filled.
            Dim json As String = JsonConvert.SerializeObject(Me)
            Return JsonConvert.DeserializeObject(Of BillMasterModel)(json)
        Catch ex As Exception
            MsgBox("BillMasterModel.Clone: " & ex.Message, MsgBoxStyle.Critical, "BillMasterModel.Clone")
            Return Nothing
        End Try
    End Function



    ' ============================================================
    '  ToDataSet
    ' ============================================================
    Public Function ToDataSet() As DataSet
        ' The DataSet is returned even after failures. Each table is added after its own inner
        ' Try, so a failed section still contributes its table, holding only the rows added before
        ' the error, and later sections still run.
        Dim ds As New DataSet()
        Try
            ' The bill table gets at most one row, built from Bill and Customer. The "amt" and
            ' "Amt" columns both receive Bill.Amt.
            Dim dt As New DataTable("bill")
            Dim cols = dt.Columns
            cols.Add("bill_no", GetType(Integer))
            cols.Add("sales_date", GetType(DateTime))
            cols.Add("pos_id", GetType(Integer))
            cols.Add("loc_code", GetType(String))
            cols.Add("shift_id", GetType(Integer))
            cols.Add("cust_id", GetType(String))
            cols.Add("cust_name", GetType(String))
            cols.Add("cust_mobile", GetType(String))
            cols.Add("cust_mail", GetType(String))
            cols.Add("cust_address", GetType(String))
            cols.Add("vat_ref", GetType(String))
            cols.Add("amt", GetType(Double))
            cols.Add("Amt", GetType(Double))
            cols.Add("disc_amt", GetType(Double))
            cols.Add("net_amt", GetType(Double))
            cols.Add("vat_amt", GetType(Double))
            cols.Add("round_amt", GetType(Double))
            cols.Add("User_Name", GetType(String))
            cols.Add("sales_man", GetType(String))
            cols.Add("billType", GetType(String))
            cols.Add("return_from_bill", GetType(String))
            cols.Add("bill_time", GetType(String))
            cols.Add("stampdatetime", GetType(DateTime))
            cols.Add("cn_no", GetType(String))
            cols.Add("note", GetType(String))
            cols.Add("voucher_note", GetType(String))
            cols.Add("bill_mode_ref", GetType(String))
            cols.Add("bill_mode_en_name", GetType(String))
            cols.Add("orderMode", GetType(String))
            cols.Add("vat_perc", GetType(Double))
            cols.Add("condition_en_details", GetType(String))
            cols.Add("condition_ar_details", GetType(String))
            cols.Add("qr", GetType(String))

            Try
                Dim row = dt.NewRow()
                ' If Bill is Nothing, the first member access throws, so the bill table is added
                ' with no row.
                With Bill
                    row("bill_no") = .BillNo
                    row("sales_date") = .SalesDate
                    row("pos_id") = .PosId
                    row("loc_code") = .LocCode
                    row("shift_id") = .ShiftId
                    row("cust_id") = Customer?.CustomerCode
                    row("cust_name") = Customer?.Name
                    row("cust_mobile") = Customer?.Mobile
                    row("cust_mail") = Customer?.Email
                    ' Only the first address's BuildFullAddress is used. The column gets an empty
                    ' string when the address list is missing or empty; when Customer itself is
                    ' Nothing, the ?. makes the test true and the empty string is used too.
                    row("cust_address") = If(Customer?.Addresses Is Nothing OrElse Customer.Addresses.Count <= 0, "", Customer.Addresses(0)?.BuildFullAddress())
                    row("vat_ref") = Customer?.VatRef
                    row("amt") = .Amt
                    row("Amt") = .Amt
                    row("disc_amt") = .DiscAmt
                    row("net_amt") = .NetAmt
                    row("vat_amt") = .VatAmt
                    row("round_amt") = .RoundAmt
                    row("User_Name") = .UserName
                    row("sales_man") = .SalesMan
                    row("billType") = .BillType
                    row("return_from_bill") = .ReturnFromBill
                    row("bill_time") = .BillTime
                    ' A blank stamp falls back to the current time as text. The column is
                    ' DateTime, so the DataColumn converts either string on assignment, and a
                    ' stamp it cannot convert ends the bill section with no row.
                    row("stampdatetime") = If(String.IsNullOrWhiteSpace(.stampdatetime), Now.ToString, .stampdatetime)
                    row("cn_no") = .CnNo
                    row("note") = .Note
                    row("voucher_note") = .VoucherNote
                    row("bill_mode_ref") = .BillModeRef
                    ' The orderMode column holds the ToString text of orderMode, while
                    ' bill_mode_en_name is filled from orderModeEnName.
                    row("orderMode") = .orderMode.ToString
                    row("bill_mode_en_name") = .orderModeEnName
                    row("vat_perc") = .VatPerc
                    row("condition_en_details") = .ConditionEnDetails
                    row("condition_ar_details") = .ConditionArDetails
                    row("qr") = .QR
                End With
                dt.Rows.Add(row)
            Catch ex As Exception
                MsgBox("ToDataSet: bill section - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
            End Try

            ds.Tables.Add(dt)
            Dim tranDT As New DataTable("tran")
            Dim tranCols = tranDT.Columns
            tranCols.Add("sn", GetType(Integer))
            tranCols.Add("bill_no", GetType(Integer))
            tranCols.Add("tranid", GetType(Integer))
            tranCols.Add("item_code", GetType(String))
            tranCols.Add("barcode", GetType(String))
            tranCols.Add("unit", GetType(String))
            tranCols.Add("unit_name", GetType(String))
            tranCols.Add("qty", GetType(Double))
            tranCols.Add("unit_price", GetType(Double))
            tranCols.Add("factor", GetType(Double))
            tranCols.Add("factor_price", GetType(Double))
            tranCols.Add("disc_amt", GetType(Double))
            tranCols.Add("discount", GetType(Double))
            tranCols.Add("net_price", GetType(Double))
            tranCols.Add("vat_amt", GetType(Double))
            tranCols.Add("gross_amt", GetType(Double))
            tranCols.Add("total_price", GetType(Double))
            tranCols.Add("vat_category", GetType(String))
            tranCols.Add("taxHeaderID", GetType(Integer))
            tranCols.Add("taxPercentage", GetType(Double))
            tranCols.Add("TaxList", GetType(String))
            tranCols.Add("TaxValues", GetType(String))
            tranCols.Add("TaxEnName", GetType(String))
            tranCols.Add("TaxArName", GetType(String))
            tranCols.Add("tran_type", GetType(String))
            tranCols.Add("return_from", GetType(String))
            tranCols.Add("batch_ref", GetType(String))
            tranCols.Add("sales_rep", GetType(String))
            tranCols.Add("sales_man", GetType(String))
            tranCols.Add("rep_perc", GetType(Double))
            tranCols.Add("item_type", GetType(String))
            tranCols.Add("sub_tranid", GetType(Integer))
            tranCols.Add("package_group_name", GetType(String))
            tranCols.Add("ItemArName", GetType(String))
            tranCols.Add("ItemEnName", GetType(String))
            tranCols.Add("itemNote", GetType(String))
            tranCols.Add("enUnitName", GetType(String))
            tranCols.Add("arUnitName", GetType(String))
            tranCols.Add("leasing", GetType(Boolean))
            tranCols.Add("book_ref", GetType(String))
            tranCols.Add("user_id", GetType(String))
            tranCols.Add("is_old_record", GetType(Boolean))
            tranCols.Add("promoted", GetType(Boolean))
            tranCols.Add("printer_path", GetType(String))
            tranCols.Add("item_notes", GetType(String))
            tranCols.Add("roundingAmt", GetType(Double))
            tranCols.Add("isPrinted", GetType(Integer))

            Try

                ' Every line becomes one row, sub-lines included. Both disc_amt and discount carry
                ' the line's Discount, and item_notes is always an empty string. A Nothing
                ' TranList would make this loop raise and leave the tran table empty.
                For Each r In TranList
                    Dim row = tranDT.NewRow()
                    row("sn") = r.SN
                    row("bill_no") = r.BillNo
                    row("tranid") = r.TranId
                    row("item_code") = r.ItemCode
                    row("barcode") = r.Barcode
                    row("unit") = r.Unit
                    row("qty") = r.Qty
                    row("unit_price") = r.UnitPrice
                    row("factor") = r.Factor
                    row("factor_price") = r.FactorPrice
                    row("disc_amt") = r.Discount
                    row("discount") = r.Discount
                    row("net_price") = r.NetPrice
                    row("vat_amt") = r.VatAmt
                    row("gross_amt") = r.Gross
                    row("total_price") = r.TotalPrice
                    row("vat_category") = r.vatCategory
                    row("taxHeaderID") = r.TaxHeaderId
                    row("taxPercentage") = r.TaxPercentage
                    row("TaxList") = r.TaxList
                    row("TaxValues") = r.TaxValues
                    row("TaxEnName") = r.TaxEnName
                    row("TaxArName") = r.TaxArName
                    row("tran_type") = r.TranType
                    row("return_from") = r.ReturnFrom
                    row("batch_ref") = r.BatchRef
                    row("sales_rep") = r.SalesRep
                    row("sales_man") = r.SalesMan
                    row("rep_perc") = r.RepPerc
                    row("item_type") = r.ItemType
                    row("sub_tranid") = r.SubTranId
                    row("package_group_name") = r.PackageGroupName
                    row("ItemArName") = r.ItemArName
                    row("ItemEnName") = r.ItemEnName
                    row("itemNote") = r.itemNote
                    row("enUnitName") = r.enUnitName
                    row("arUnitName") = r.arUnitName
                    row("leasing") = r.Leasing
                    row("book_ref") = r.BookRef
                    row("user_id") = r.userID
                    row("is_old_record") = r.isOldRecord
                    row("promoted") = r.Promoted
                    row("printer_path") = r.PrinterPath
                    row("item_notes") = ""
                    row("roundingAmt") = r.roundingAmt
                    row("isPrinted") = r.isPrinted
                    tranDT.Rows.Add(row)
                Next
            Catch ex As Exception
                MsgBox("ToDataSet: tran section - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
            End Try

            ds.Tables.Add(tranDT)
            Dim paymentTable As New DataTable("payment")
            Dim paymentCols = paymentTable.Columns
            paymentCols.Add("BILL_NO", GetType(Integer))
            paymentCols.Add("curr_name", GetType(String))
            paymentCols.Add("LcAmt", GetType(Double))
            paymentCols.Add("FcAmt", GetType(Double))
            paymentCols.Add("ex_rate", GetType(Double))
            paymentCols.Add("note", GetType(String))
            paymentCols.Add("payment_name", GetType(String))
            paymentCols.Add("card_no", GetType(String))
            paymentCols.Add("customer_name", GetType(String))
            paymentCols.Add("paymode", GetType(String))
            paymentCols.Add("otherbalance", GetType(Double))
            paymentCols.Add("PAYMENTGIVEN", GetType(Double))

            Try

                ' Each payment entry writes PaymentName into both curr_name and payment_name, and
                ' CardNo into both note and card_no.
                For Each r In PaymentList
                    Dim row = paymentTable.NewRow()
                    row("curr_name") = r.PaymentName
                    row("LcAmt") = r.LcAmt
                    row("FcAmt") = r.FcAmt
                    row("ex_rate") = r.Rate
                    row("note") = r.CardNo
                    row("payment_name") = r.PaymentName
                    row("card_no") = r.CardNo
                    row("customer_name") = r.CustomerName
                    row("paymode") = r.PayMode
                    row("otherbalance") = r.OtherBalance
                    row("PAYMENTGIVEN") = r.PaymentGiven
                    row("BILL_NO") = r.BillNo
                    paymentTable.Rows.Add(row)
                Next
            Catch ex As Exception
                MsgBox("ToDataSet: payment section - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
            End Try

            ds.Tables.Add(paymentTable)
            Dim packageDT As New DataTable("package")
            Dim packageCols = packageDT.Columns
            packageCols.Add("tranid", GetType(Integer))
            packageCols.Add("item_name", GetType(String))
            packageCols.Add("qty", GetType(Double))
            packageCols.Add("unit", GetType(String))
            packageCols.Add("package_group_name", GetType(String))
            packageCols.Add("sub_tranid", GetType(Integer))

            Try

                ' Package rows carry TranId and SubTranId, which are the same keys the tran table
                ' exposes as tranid and sub_tranid. item_name takes the English item name.
                For Each p In PackageList
                    Dim row = packageDT.NewRow()
                    row("tranid") = p.TranId
                    row("item_name") = p.ItemEnName
                    row("qty") = p.Qty
                    row("unit") = p.Unit
                    row("package_group_name") = p.PackageGroupName
                    row("sub_tranid") = p.SubTranId
                    packageDT.Rows.Add(row)
                Next
            Catch ex As Exception
                MsgBox("ToDataSet: package section - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
            End Try

            ds.Tables.Add(packageDT)
            Dim printersDT As New DataTable("kitchen_printers")
            Dim printerCols = printersDT.Columns
            printerCols.Add("item_code", GetType(String))
            printerCols.Add("printer_id", GetType(Integer))
            printerCols.Add("printer_name", GetType(String))
            printerCols.Add("printer_path", GetType(String))
            printerCols.Add("branch_code", GetType(String))
            printerCols.Add("printer_layout", GetType(Integer))

            Try

                ' Each printer entry becomes one row keyed by item code.
                For Each ptr In KitchenPrinters
                    Dim row = printersDT.NewRow()
                    row("item_code") = ptr.ItemCode
                    row("printer_id") = ptr.PrinterId
                    row("printer_name") = ptr.PrinterName
                    row("printer_path") = ptr.PrinterPath
                    row("branch_code") = ptr.BranchCode
                    row("printer_layout") = ptr.PrinterLayout
                    printersDT.Rows.Add(row)
                Next
            Catch ex As Exception
                MsgBox("ToDataSet: kitchen_printers section - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
            End Try

            ds.Tables.Add(printersDT)
        Catch ex As Exception
            ' Only errors outside the inner Try blocks reach here, such as those raised while
            ' building tables or columns. The DataSet then holds just the tables added so far.
            MsgBox("ToDataSet: General error - " & ex.Message, MsgBoxStyle.Critical, "ToDataSet")
        End Try
        Return ds
    End Function

    ' ============================================================
    '  |  Clear Object Data   |
    ' ============================================================
    Public Sub Clear()
        ' Resets this same instance in place. References held elsewhere to the model or to its
        ' list properties see the cleared state, while class-typed members such as Bill are
        ' replaced with new instances.
        ResetObjectGraph(Me)
    End Sub

    ''' <summary>
    ''' Resets one level only. Writable public and non-public properties are handled first, then
    ''' non-public instance fields, which include the private fields behind the auto-implemented
    ''' properties, so many members are reset twice. Replacement objects are fresh instances and are
    ''' not cleared recursively.
    ''' </summary>
    Private Shared Sub ResetObjectGraph(target As Object)

        If target Is Nothing Then Exit Sub

        Dim targetType As Type = target.GetType()

        ' -------- Properties --------
        For Each prop In targetType.GetProperties(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)

            ' Read-only properties such as QRBase64 and the totals are skipped. Indexed properties
            ' are also skipped, since GetValue cannot read them without arguments.
            If Not prop.CanWrite OrElse prop.GetIndexParameters().Length > 0 Then Continue For

            Dim pt As Type = prop.PropertyType
            Dim val As Object = Nothing

            Try
                ' A getter that throws leaves that property untouched rather than stopping the
                ' reset.
                val = prop.GetValue(target, Nothing)
            Catch
                Continue For
            End Try

            ' Generic List
            If TypeOf val Is IList Then
                CType(val, IList).Clear()

                ' Nullable
            ElseIf pt.IsGenericType AndAlso pt.GetGenericTypeDefinition() Is GetType(Nullable(Of )) Then
                prop.SetValue(target, Nothing, Nothing)

                ' Value type
            ElseIf pt.IsValueType Then
                ' CreateInstance on a value type gives its default: 0 for Integer and Double,
                ' False for Boolean, DateTime.MinValue for DateTime, and the zero member for an
                ' enum.
                prop.SetValue(target, Activator.CreateInstance(pt), Nothing)

                ' String
            ElseIf pt Is GetType(String) Then
                ' Strings become empty rather than Nothing.
                prop.SetValue(target, String.Empty, Nothing)

                ' Reference type
            Else
                ' The new instance is built by its type's own constructor. Abstract types,
                ' interfaces and types without a public parameterless constructor are set to
                ' Nothing instead.
                If HasPublicParameterlessCtor(pt) Then
                    prop.SetValue(target, Activator.CreateInstance(pt), Nothing)
                Else
                    prop.SetValue(target, Nothing, Nothing)
                End If
            End If
        Next

        ' -------- Fields --------
        For Each fld In targetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)

            ' Only non-public fields are visited, and ReadOnly fields keep their values.
            If fld.IsInitOnly Then Continue For

            Dim ft As Type = fld.FieldType
            Dim val As Object = Nothing

            Try
                val = fld.GetValue(target)
            Catch
                Continue For
            End Try

            ' The field branches mirror the property branches without a separate Nullable test.
            ' CreateInstance on a Nullable(Of T) type yields Nothing, so the value-type branch
            ' still empties such a field.
            If TypeOf val Is IList Then
                CType(val, IList).Clear()

            ElseIf ft.IsValueType Then
                fld.SetValue(target, Activator.CreateInstance(ft))

            ElseIf ft Is GetType(String) Then
                fld.SetValue(target, String.Empty)

            ElseIf HasPublicParameterlessCtor(ft) Then
                fld.SetValue(target, Activator.CreateInstance(ft))

            Else
                fld.SetValue(target, Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Abstract types and interfaces are excluded because they cannot be instantiated.
    ''' GetConstructor(Type.EmptyTypes) finds only a public instance constructor that takes no
    ''' parameters.
    ''' </summary>
    Private Shared Function HasPublicParameterlessCtor(tp As Type) As Boolean
        If tp Is Nothing Then Return False
        If tp.IsAbstract OrElse tp.IsInterface Then Return False
        Return tp.GetConstructor(Type.EmptyTypes) IsNot Nothing
    End Function

End Class
