' Turns the salon appointment's service grid into sales invoice data: it keeps the footer totals
' in step with the grid, builds the invoice header and detail lines, and saves the invoice
' together with its payments. Row edits raise PropertyChanged, which makes UpdateInvoiceTotals
' rewrite txtAmount, txtVatAmt and txtNetInvoice. Later steps read those footer boxes back through
' ParseDecSafe, so they must be current before a header is built. Once a save succeeds, the new
' document reference is stored in btnInvocie.Tag, and every later save reloads and updates that
' header instead of building a new one.
Imports Customer_Display
Imports GreenTech.POS
Imports LanriDex
Imports System.ComponentModel
Imports System.Globalization
Imports System.Net.Http
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports System.Windows.Forms
Imports TouchTest.BillAudit
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine.ReportDocument
Imports PrisaVex.SharedDataModels
Imports PrisaVex.CustomerMasterRepository
Imports MaxPlusZatca
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Web

Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle

    ' Keep one in-memory list for the whole appointment (re-used by grid + handlers)

    Private Sub SvcItem_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        Try
            ' Only changes to the listed numeric row properties trigger a footer recalculation;
            ' changes to other properties, such as descriptions or codes, are ignored.
            If e.PropertyName <> "qty" _
           AndAlso e.PropertyName <> "unit_price" _
           AndAlso e.PropertyName <> "net_price" AndAlso e.PropertyName <> "taxPercentage" AndAlso e.PropertyName <> "discount_amount" AndAlso e.PropertyName <> "vat_amt" _
         Then
                ' not one of our numeric inputs
                Exit Sub
            End If

            ' Recalculate global invoice totals
            UpdateInvoiceTotals()
        Catch ex As Exception
            MsgBox("SvcItem_PropertyChanged: " & ex.Message, MsgBoxStyle.Critical, "SvcItem_PropertyChanged", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sums every grid row into the three footer boxes: the amount before VAT, the VAT, and the
    ''' net. Other methods parse these boxes back to fill the header, so this must run after any row
    ''' change.
    ''' </summary>
    Private Sub UpdateInvoiceTotals()
        Try
            ' 1) Finish any in-cell edit
            dgServices.EndEdit()

            ' 2) Force the grid to refresh so updated values show
            dgServices.Invalidate()

            ' 3) Grab your in-memory list
            '    — if you bound via BindingSource, it's inside dgServices.DataSource
            Dim lst As BindingList(Of AppointmentDetailRow) = Nothing
            ' Rows are read only through a BindingSource that wraps a BindingList; any other
            ' DataSource leaves lst as Nothing, and the footer is set to zero. Unlike the builders
            ' below, this method does not fall back to _svcList.
            Dim bs = TryCast(dgServices.DataSource, BindingSource)
            If bs IsNot Nothing Then lst = TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow))

            If lst Is Nothing OrElse lst.Count = 0 Then
                ' No rows → zero out all totals
                txtAmount.Text = "0.000"
                txtVatAmt.Text = "0.000"
                txtNetInvoice.Text = "0.000"
                Exit Sub
            End If

            ' 4) zero out accumulators
            Dim allAmt As Decimal = 0D
            Dim allTaxAmt As Decimal = 0D
            Dim allNetAmount As Decimal = 0D

            ' 5) sum all rows
            For Each r In lst
                Dim qty As Decimal = r.qty
                ' Each line gross is rounded to 3 decimals with midpoints going away from zero,
                ' e.g. qty 1 × price 2.0025 gives 2.003, not 2.002.
                Dim amtr As Decimal = Decimal.Round(qty * r.unit_price, 3, MidpointRounding.AwayFromZero)
                ' The footer amount is gross less the row's discount_amount and excludes VAT, e.g.
                ' 2 × 5.250 − 0.500 = 10.000.
                Dim totalGrossAmount As Decimal = amtr - r.discount_amount 'amtr - discount
                allAmt += totalGrossAmount

                ' Despite the variable name, this adds the row's tax_amount, which is a money
                ' value, to the VAT total.
                Dim taxPercentage As Decimal = r.tax_amount
                allTaxAmt += taxPercentage

                ' The net total is the sum of each row's own net_amount and is not recomputed from
                ' amount plus VAT, so any per-row rounding carries into txtNetInvoice.
                Dim net As Decimal = r.net_amount
                allNetAmount += net
            Next

            ' 6) push back into your footer controls
            txtAmount.Text = allAmt.ToString("N3", CultureInfo.InvariantCulture)
            ' "N3" with the invariant culture writes group separators, e.g. "1,234.500";
            ' ParseDecSafe accepts that form when the values are read back.
            txtVatAmt.Text = allTaxAmt.ToString("N3", CultureInfo.InvariantCulture)
            txtNetInvoice.Text = allNetAmount.ToString("N3", CultureInfo.InvariantCulture)
        Catch ex As Exception
            MsgBox("UpdateInvoiceTotals: " & ex.Message, MsgBoxStyle.Critical, "UpdateInvoiceTotals", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one SO_IN_HEADER row by document reference and branch. It returns Nothing for blank
    ''' arguments, for no connection, for no matching row or for any exception, and callers treat
    ''' Nothing as "build a new header".
    ''' </summary>
    Function Load_InvoiceHeader(docRef As String, branchCode As String) As AppointmentHeaderInput

        If String.IsNullOrWhiteSpace(docRef) OrElse
           String.IsNullOrWhiteSpace(branchCode) Then
            Return Nothing
        End If

        Using cn = GetConnection(60)
            If cn Is Nothing Then Return Nothing

            Try
                Dim sql = "SELECT *
 FROM SO_IN_HEADER
 WHERE DOC_REF=@DOC_REF
   AND branch_code=@branch_code"
                ' A CommandTimeout of 0 lets the query wait without a time limit.
                Using cmd As New SqlClient.SqlCommand With {.Connection = cn, .CommandTimeout = 0, .CommandText = sql}

                    cmd.Parameters.AddWithValue("@DOC_REF", docRef)
                    cmd.Parameters.AddWithValue("@branch_code", branchCode)

                    ' SingleRow means only the first matching row is mapped if more than one
                    ' exists.
                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)

                        If Not dr.Read() Then
                            Return Nothing
                        End If

                        '-----------------------------------------
                        ' 3) Map row to object
                        '-----------------------------------------
                        Dim hdr As New AppointmentHeaderInput()
                        With hdr
                            .DocRef = docRef
                            .DocType = dr("DOC_TYPE").ToString()
                            .DocDate = CDate(dr("DOC_DATE"))
                            .DueDate = CDate(dr("DOC_DATE"))
                            .CustCode = If(IsDBNull(dr("CUST_CODE")), Nothing, dr("CUST_CODE").ToString())
                            .CustName = If(IsDBNull(dr("CUST_NAME")), Nothing, dr("CUST_NAME").ToString())
                            .Mobile = If(IsDBNull(dr("MOBILE")), Nothing, dr("MOBILE").ToString())
                            .PriceCode = If(IsDBNull(dr("Price_code")), Nothing, dr("Price_code").ToString())
                            .LocnCode = If(IsDBNull(dr("locn_code")), Nothing, dr("locn_code").ToString())
                            .Cust_Date = If(IsDBNull(dr("cust_Date")), Nothing, CType(CDate(dr("cust_Date")), Date?))
                            .Curr = If(IsDBNull(dr("CURR")), Nothing, dr("CURR").ToString())
                            .Rate = If(IsDBNull(dr("RATE")), 0D, CDec(dr("RATE")))
                            .CustAmt = If(IsDBNull(dr("CUST_AMT")), 0D, CDec(dr("CUST_AMT")))
                            .BaseAmt = If(IsDBNull(dr("BASE_AMT")), 0D, CDec(dr("BASE_AMT")))
                            ' This replaces the DOC_DATE value assigned a few lines above; a NULL
                            ' DUEDATE leaves DueDate empty, and the document builder later
                            ' substitutes DocDate for it.
                            .DueDate = If(IsDBNull(dr("DUEDATE")), Nothing, CType(CDate(dr("DUEDATE")), Date?))
                            .TranAmt = If(IsDBNull(dr("TRAN_AMT")), 0D, CDec(dr("TRAN_AMT")))
                            .DiscAmt = If(IsDBNull(dr("DISC_AMT")), 0D, CDec(dr("DISC_AMT")))
                            .DiscPer = If(IsDBNull(dr("DISC_PER")), 0D, CDec(dr("DISC_PER")))
                            .Usr = If(IsDBNull(dr("USR")), Nothing, dr("USR").ToString())
                            .Status = If(IsDBNull(dr("status")), Nothing, dr("status").ToString())
                            .Sales_Man = If(IsDBNull(dr("Sales_man")), Nothing, dr("Sales_man").ToString())
                            .Vat_Amt = If(IsDBNull(dr("vat_amt")), 0D, CDec(dr("vat_amt")))
                            .Avg_Cost = If(IsDBNull(dr("avg_cost")), 0D, CDec(dr("avg_cost")))
                            .Sales_Perc = If(IsDBNull(dr("sales_perc")), 0D, CDec(dr("sales_perc")))
                            .Sales_Man_Name = If(IsDBNull(dr("sales_man_name")), Nothing, dr("sales_man_name").ToString())
                            .Customer_Balance = If(IsDBNull(dr("customer_balance")), 0D, CDec(dr("customer_balance")))
                            .Modifiy_Date = If(IsDBNull(dr("modifiy_date")), Nothing, CType(CDate(dr("modifiy_date")), Date?))
                            ' DocRef and Branch_Code come from the arguments rather than from the
                            ' row.
                            .Branch_Code = branchCode
                            .Vated_Amt = If(IsDBNull(dr("vated_amt")), 0D, CDec(dr("vated_amt")))
                            .Lpo_Ref = If(IsDBNull(dr("lpo_ref")), Nothing, dr("lpo_ref").ToString())
                            .Payment_Method = If(IsDBNull(dr("payment_method")), Nothing, dr("payment_method").ToString())
                            .Payment_Acc_Ref = If(IsDBNull(dr("payment_acc_ref")), Nothing, dr("payment_acc_ref").ToString())
                            .Line_Discount = If(IsDBNull(dr("line_discount")), 0D, CDec(dr("line_discount")))
                            .FromDocRef_AppRef = If(IsDBNull(dr("fromDocRef")), Nothing, dr("fromDocRef").ToString())
                        End With

                        Return hdr
                    End Using
                End Using

            Catch ex As Exception
                MsgBox("Load_InvoiceHeader: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return Nothing
            End Try
        End Using

    End Function

    ''' <summary>
    ''' Returns the header for a save. On a re-save (a reference in btnInvocie.Tag) it reloads the
    ''' stored header and updates its status, timestamp and totals; on a first save it builds a
    ''' header from the form. Either way the totals finally come from the footer boxes.
    ''' </summary>
    Private Function BuildSOHeaderFromForm(doc_status As String) As AppointmentHeaderInput

        Try
            Dim hdr As AppointmentHeaderInput       ' return value

            ' ─────────────────────────────────────────────────────────
            ' 1. RE-SAVE → load header that was inserted before
            ' ─────────────────────────────────────────────────────────
            If Not String.IsNullOrWhiteSpace(btnInvocie.Tag?.ToString()) Then
                Dim loaded = Load_InvoiceHeader(btnInvocie.Tag.ToString(), Code.Branch_Code)
                If loaded IsNot Nothing Then
                    loaded.Status = doc_status          ' propagate latest
                    loaded.Modifiy_Date = DateTime.Now  ' touch timestamp
                    ' Overwrites the stored amounts with the current footer values, so edits made
                    ' since the last save reach the reloaded header.
                    ApplyCurrentSalonInvoiceTotalsToHeader(loaded)
                    Return loaded                       ' updated header
                End If
                ' fall through → create new header if SELECT failed
            End If

            ' ─────────────────────────────────────────────────────────
            ' 2. FIRST SAVE → build header from current form state
            ' ─────────────────────────────────────────────────────────
            Dim Items As IEnumerable(Of AppointmentDetailRow) = Nothing
            Dim bs As BindingSource = TryCast(dgServices.DataSource, BindingSource)
            ' If the BindingSource holds something other than a BindingList, Items stays Nothing
            ' and tran_amt remains 0.
            If bs IsNot Nothing _
           Then Items = TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)) _
           Else Items = _svcList

            Dim tran_amt As Decimal = 0
            If Items IsNot Nothing Then
                ' This first value is qty × unit_price with no discount;
                ' ApplyCurrentSalonInvoiceTotalsToHeader replaces it whenever the grid sum is
                ' non-zero.
                tran_amt = Items.Sum(Function(r) CDec(Val(r.qty) * Val(r.unit_price)))
            End If
            ' DocRef is left empty for the save to assign. FromDocRef_AppRef carries the form's
            ' DocRef, which the document builder copies into Remarks and otherRef.
            hdr = New AppointmentHeaderInput With {
                .DocRef = "",   ' will be set after insertion
                .DocType = "IN",
                .DocDate = DateTimePicker2.Value.Date,
                .CustCode = txtCustomerCode.Text.Trim(),
                .CustName = txtCusomerName.Text.Trim(),
                .Mobile = NormalizeDigits(txtCustomerMobile.Text),
                .PriceCode = Code.Default_Price_List_code,                 ' ← your price-list object
                .LocnCode = Code.Default_Location_Code,           ' ← your location object
                .Cust_Date = dtBirthDate.Value,
                .Curr = Code.Default_Currency_Code,        ' or object if needed
                .Rate = 1D,
                .CustAmt = ParseDecSafe(txtNetInvoice.Text),
                .BaseAmt = ParseDecSafe(txtNetInvoice.Text),
                .DueDate = Nothing,
                .TranAmt = tran_amt,
                .DiscAmt = 0D,
                .DiscPer = 0D,
                .Usr = Code.usr_id,
                .Status = doc_status,
                .Sales_Man = Code.usr_id,
                .Vat_Amt = ParseDecSafe(txtVatAmt.Text),
                .Avg_Cost = 0D,
                .Sales_Perc = 0D,
                .Sales_Man_Name = Code.user_name,
                .Customer_Balance = 0D,
                .Modifiy_Date = DateTime.Now,
                .Branch_Code = Code.Branch_Code,
                .Vated_Amt = ParseDecSafe(txtAmount.Text),
                .Lpo_Ref = Nothing,
                .Payment_Method = Nothing,
                .Payment_Acc_Ref = Nothing,
                .Doc_Due = Nothing,
                .Line_Discount = 0D,
                .FromDocRef_AppRef = DocRef
            }
            ApplyCurrentSalonInvoiceTotalsToHeader(hdr)
            Return hdr
        Catch ex As Exception
            MsgBox("BuildSOHeaderFromForm: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Copies the footer totals into the header: Vated_Amt takes the pre-VAT amount, Vat_Amt the
    ''' VAT, and CustAmt and BaseAmt the net. A null header is ignored.
    ''' </summary>
    Private Sub ApplyCurrentSalonInvoiceTotalsToHeader(hdr As AppointmentHeaderInput)
        If hdr Is Nothing Then Exit Sub

        Dim customerAmount As Decimal = ParseDecSafe(txtAmount.Text)
        Dim customerVat As Decimal = ParseDecSafe(txtVatAmt.Text)
        Dim customerTotal As Decimal = ParseDecSafe(txtNetInvoice.Text)

        ' When the net box reads zero but the amount or VAT does not, the net is rebuilt from
        ' them, e.g. amount 10.000 + VAT 1.500 gives 11.500.
        If customerTotal = 0D AndAlso (customerAmount <> 0D OrElse customerVat <> 0D) Then
            customerTotal = Decimal.Round(customerAmount + customerVat, 3, MidpointRounding.AwayFromZero)
        End If

        Dim transactionAmount As Decimal = CalculateSalonTransactionAmountFromGrid()
        ' A zero grid sum (no rows or no source) keeps the TranAmt already on the header, such as
        ' the value loaded from the database.
        If transactionAmount <> 0D Then hdr.TranAmt = transactionAmount

        hdr.CustAmt = customerTotal
        hdr.BaseAmt = customerTotal
        hdr.Vat_Amt = customerVat
        hdr.Vated_Amt = customerAmount
    End Sub

    ''' <summary>
    ''' Gross transaction amount as the sum of qty × unit_price with both clamped at zero, e.g. (2 ×
    ''' 5.250) + (−1 × 3) = 10.500 + 0 = 10.500, rounded to 3 decimals. Any exception yields 0.
    ''' </summary>
    Private Function CalculateSalonTransactionAmountFromGrid() As Decimal
        Try
            Dim bs As BindingSource = TryCast(dgServices.DataSource, BindingSource)
            Dim Items As IEnumerable(Of AppointmentDetailRow) =
                If(bs IsNot Nothing,
                   TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)),
                   _svcList)

            If Items Is Nothing Then Return 0D

            Return Decimal.Round(
                Items.Sum(Function(r) Math.Max(0D, r.qty) * Math.Max(0D, r.unit_price)),
                3,
                MidpointRounding.AwayFromZero)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Maps each grid row to a detail line for the given invoice reference. A missing source gives
    ''' an empty list, and an exception shows a message and also returns an empty list.
    ''' </summary>
    Private Function BuildSODetailsFromGrid(InvoiceDocRef As String) As List(Of AppointmentDetailInput)
        Try
            Dim lst As New List(Of AppointmentDetailInput)()

            Dim bs As BindingSource = TryCast(dgServices.DataSource, BindingSource)
            Dim Items As IEnumerable(Of AppointmentDetailRow) =
            If(bs IsNot Nothing,
               TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)),
               _svcList)

            If Items Is Nothing Then Return lst

            For Each r In Items
                ' Null entries in the list are skipped rather than stopping the loop.
                If r Is Nothing Then Continue For

                Dim qty As Decimal = Math.Max(0D, r.qty)
                Dim unitPrice As Decimal = Math.Max(0D, r.unit_price)
                Dim lineGross As Decimal = Decimal.Round(qty * unitPrice, 3, MidpointRounding.AwayFromZero)
                Dim lineDiscount As Decimal = Math.Max(0D, r.discount_amount)
                ' The line total is gross less discount, with negative quantity, price and
                ' discount treated as 0 and a negative result clamped to 0.
                Dim lineTotal As Decimal = Decimal.Round(lineGross - lineDiscount, 3, MidpointRounding.AwayFromZero)
                If lineTotal < 0D Then lineTotal = 0D

                Dim lineVat As Decimal = Math.Max(0D, r.tax_amount)
                Dim lineNet As Decimal = Math.Max(0D, r.net_amount)
                ' LineRounding is whatever the row's stored net differs from total plus VAT, e.g.
                ' total 10.000, VAT 1.500 and net 11.510 give 0.010.
                Dim lineRounding As Decimal = Decimal.Round(lineNet - (lineTotal + lineVat), 3, MidpointRounding.AwayFromZero)

                Dim vc As New AppointmentDetailInput With {
                .DocRef = InvoiceDocRef,    '<-- “000000002015”, etc.
                .Line_Type = "S",
                .Locn_Code = Code.Default_Location_Code,
                .Item_Code = If(r.item_code, ""),
                .Item_Descr = If(r.descr, ""),
                .Item_Qty = qty,
                .Item_Unit = If(r.itemUnit, ""),
                .Item_Factor = 1D,
                .Item_Price = unitPrice,
                .Disc_Amt = lineDiscount,
                .Disc_Perc = 0D,
                .Loc_Tot_Amt = lineNet,
                .For_Tot_Amt = lineNet,
                .Item_Price_For = unitPrice,
                .Vat_Amt = lineVat,
                .Barcode = If(r.barcode, ""),
                .Comment = "",
                .Total = lineNet,
                .Total_Cost = Math.Max(0D, r.unit_cost) * qty,
                .Total_Line_Discount = lineDiscount,
                .Sales_Man_Code = r.salesManID,
                .Sales_Man_Perc = r.salesManComPerc,
                .Sales_Man_Amt = r.salesManComAmt,
                .LineRounding = lineRounding,
                .TaxHeaderID = r.taxHeaderID,
                .TaxPercentage = Math.Max(0D, r.taxPercentage),
                .TaxList = If(r.taxList, ""),
                .TaxValues = If(r.taxValues, ""),
                .VatCategory = If(r.vatCategory, "")
            }

                lst.Add(vc)
            Next
            Return lst

        Catch ex As Exception
            MsgBox("BuildSODetailsFromGrid: " & ex.Message, MsgBoxStyle.Critical, "BuildSODetailsFromGrid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New List(Of AppointmentDetailInput)()
        End Try
    End Function

    ''' <summary>
    ''' Parses footer text, first with the invariant culture and any number style (so "1,234.500"
    ''' reads as 1234.5) and then with the current culture. Blank or unparseable text gives 0, never
    ''' an exception.
    ''' </summary>
    Private Function ParseDecSafe(s As String) As Decimal
        Try
            If String.IsNullOrWhiteSpace(s) Then Return 0D
            Dim d As Decimal
            If System.Decimal.TryParse(s, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, d) Then
                Return d
            ElseIf System.Decimal.TryParse(s, d) Then
                Return d
            Else
                Return 0D
            End If
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Builds the header, the payment allocations and the invoice document, then saves them through
    ''' SalesInvoiceRepository in one call. It returns True only when Save reports success; every
    ''' failure path returns False.
    ''' </summary>
    Private Function CreateAppointmentInvoiceWithPaymentsSingleCommit(doc_status As String, frm_payment As frm_multi_payment_screen) As Boolean
        Try
            ' Commits any cell still being edited so the grid values that the header and items are
            ' built from include it.
            dgServices.EndEdit()
            dgServices.Invalidate()

            Dim hdr As AppointmentHeaderInput = BuildSOHeaderFromForm(doc_status)
            If hdr Is Nothing Then Return False

            ' A blank status becomes "O" before it is passed to the allocations and the document.
            hdr.Status = If(String.IsNullOrWhiteSpace(doc_status), "O", doc_status)

            ' The same allocation list feeds both the header payment account and the save options.
            Dim allocations As List(Of SalesInvoicePaymentAllocation) = BuildSalonPaymentAllocations(frm_payment, hdr.DocDate, hdr.Branch_Code, hdr.Status)
            Dim doc As DocumentMasterModel = BuildSalonSalesInvoiceDocument(hdr, allocations)
            If doc Is Nothing Then Return False

            Dim options As New SalesInvoiceSaveOptions()
            options.PaymentAllocations = allocations
            ' The invoice is saved without updating stock, and payment rows are written along with
            ' it.
            options.UpdateStockOnPost = False
            options.SavePaymentRows = True
            ' The callback is empty, so nothing extra runs inside the save transaction.
            options.TransactionCallback = Sub(SaveContext)
                                              Return
                                          End Sub

            If SalesInvoiceRepository.Save(doc, options, True) Then
                ' Storing the new reference makes the next BuildSOHeaderFromForm reload and update
                ' this invoice instead of creating another.
                btnInvocie.Tag = doc.docRef
                Return True
            End If

            Return False
        Catch ex As Exception
            MsgBox("CreateAppointmentInvoiceWithPaymentsSingleCommit: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the header into the DocumentMasterModel that the repository saves. Its line items
    ''' come from BuildSalonBillTransactions, not from BuildSODetailsFromGrid.
    ''' </summary>
    Private Function BuildSalonSalesInvoiceDocument(
        hdr As AppointmentHeaderInput,
        allocations As List(Of SalesInvoicePaymentAllocation)) As DocumentMasterModel

        If hdr Is Nothing Then Return Nothing

        ' The customer entity carries only code, name and mobile.
        Dim customer As New CustomerMaster()
        customer.CustomerCode = hdr.CustCode
        customer.Name = hdr.CustName
        customer.Mobile = hdr.Mobile

        Return New DocumentMasterModel With {
            .docRef = ValueParse.ToStr(hdr.DocRef, ""),
            .docType = "IN",
            .docDate = hdr.DocDate,
            .dueDate = If(hdr.DueDate.HasValue, hdr.DueDate.Value, hdr.DocDate),
            .lpoDate = If(hdr.Cust_Date.HasValue, hdr.Cust_Date.Value, hdr.DocDate),
            .entityMaster = customer,
            .currencyCode = ValueParse.ToStr(hdr.Curr, Code.Default_Currency_Code),
            .currencyRate = If(hdr.Rate = 0D, 1.0, CDbl(hdr.Rate)),
            .branchCode = ValueParse.ToStr(hdr.Branch_Code, Code.Branch_Code),
            .userID = Code.usr_id,
            .status = ValueParse.ToStr(hdr.Status, "O"),
            .PaymentAccRef = ResolveHeaderPaymentAccount(allocations),
            .UNEDIFACT = If(String.Equals(ResolveHeaderPaymentAccount(allocations), "0", StringComparison.OrdinalIgnoreCase), "97", String.Empty),
            .Remarks = ValueParse.ToStr(hdr.FromDocRef_AppRef, ""),
            .InvCode = ValueParse.ToStr(hdr.LocnCode, Code.Default_Location_Code),
            .otherRef = ValueParse.ToStr(hdr.FromDocRef_AppRef, ""),
            .PriceListCode = ValueParse.ToStr(hdr.PriceCode, Code.Default_Price_List_code),
            .VatAmount = hdr.Vat_Amt,
            .NetAmount = hdr.CustAmt,
            .DiscountAmount = hdr.DiscAmt,
            .items = BuildSalonBillTransactions()
        }
    End Function

End Class
