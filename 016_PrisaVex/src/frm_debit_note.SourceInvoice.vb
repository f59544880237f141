' Loads data into the debit note form in two ways. It can copy the lines of a source invoice, or
' it can read a stored sales document from SQL Server. A source invoice reference that arrives
' before the form is loaded is kept in _pendingSourceInvoiceNo and replayed by
' LoadPendingSourceInvoiceIfAny. LoadSalesInvoice runs one batched query through
' LoadDocumentHeader and maps the header, detail and address result sets into DocumentMaster with
' MapPOToDocumentMaster. FillFormFromDocumentMaster then pushes that model onto the controls and
' the grid. The header query filters by the form's doc_type field, which
' LoadDebitNoteSourceInvoice sets to "DN".
Imports LanriDex
Imports System.Data.SqlClient

Partial Public Class frm_debit_note
    Inherits MyFrmStyle

    Public Sub PrepareFromSourceInvoice(sourceInvoiceNo As String)
        ' Null becomes "" and surrounding spaces are trimmed, so " INV1 " is stored as "INV1". If
        ' the form is not loaded yet, the value waits until LoadPendingSourceInvoiceIfAny is
        ' called.
        _pendingSourceInvoiceNo = ValueParse.ToStr(sourceInvoiceNo, "").Trim()

        ' On a loaded form the reference is consumed at once, through the same path used for
        ' deferred loading.
        If Loaded Then
            LoadPendingSourceInvoiceIfAny()
        End If
    End Sub

    Public Function LoadDebitNoteSourceInvoice(sourceInvoiceNo As String) As Boolean
        Try
            Dim sourceRef As String = ValueParse.ToStr(sourceInvoiceNo, "").Trim()
            ' A blank or null reference returns False without touching the form or the pending
            ' value.
            If String.IsNullOrWhiteSpace(sourceRef) Then Return False

            ' True here means the reference was accepted but not yet loaded. The new reference
            ' replaces any earlier pending one.
            If Not Loaded OrElse UsrDocumentTransactions2 Is Nothing Then
                _pendingSourceInvoiceNo = sourceRef
                Return True
            End If

            ' doc_type is set before clearing and copying, and LoadDocumentHeader filters by this
            ' field, so later header queries from this form look for DN documents.
            doc_type = "DN"
            ClearForm()

            ' The form has already been cleared at this point. If no lines come back, the user
            ' sees a warning, the cleared form stays as it is, and txt_other_ref is not set.
            Dim copiedItems = UsrDocumentTransactions2.Copy_From(sourceRef, "IN", Nothing, "S")
            If copiedItems Is Nothing OrElse copiedItems.Count = 0 Then
                Code.MsgBox("No invoice lines were found to create the debit note.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' The source invoice reference is shown as the other reference. Totals are then
            ' applied from DocumentMaster after the copy.
            txt_other_ref.Text = sourceRef
            ApplyInvoiceTotals(DocumentMaster)
            Return True
        Catch ex As Exception
            ' Any exception during clearing, copying or totalling is reported and turned into
            ' False.
            Code.MsgBox("Load debit note source invoice failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub LoadPendingSourceInvoiceIfAny()
        ' The pending value is read and cleared before loading, so it is used once. If the load
        ' has to defer again, LoadDebitNoteSourceInvoice writes it back.
        Dim sourceInvoiceNo As String = _pendingSourceInvoiceNo
        _pendingSourceInvoiceNo = ""
        If String.IsNullOrWhiteSpace(sourceInvoiceNo) Then Return
        LoadDebitNoteSourceInvoice(sourceInvoiceNo)
    End Sub


    Private Sub FillFormFromDocumentMaster()
        Try
            If DocumentMaster Is Nothing Then Exit Sub

            ' The previous selection is reset so that a document without addresses does not keep
            ' an address code from an earlier document. Otherwise the first address is used.
            selectedAddressCode = Nothing
            If DocumentMaster.entityMaster IsNot Nothing AndAlso
               DocumentMaster.entityMaster.Addresses IsNot Nothing AndAlso
               DocumentMaster.entityMaster.Addresses.Count > 0 Then
                selectedAddressCode = DocumentMaster.entityMaster.Addresses(0).AddressCode
            End If

            txt_doc_ref.Text = DocumentMaster.docRef
            txt_doc_date.Text = DocumentMaster.docDate.ToString(Code.GlobalDatedFromat)

            txt_cust_code.Text = DocumentMaster.entityMaster.CustomerCode
            txt_cust_name.Text = DocumentMaster.entityMaster.Name
            txt_mobile.Text = DocumentMaster.entityMaster.Mobile

            txt_other_ref.Text = DocumentMaster.otherRef
            cmb_currency.SelectedValue = DocumentMaster.currencyCode
            ' Trailing zeros are dropped, with up to six decimals: 0.3760000 shows as "0.376" and
            ' 1 shows as "1".
            txt_rate.Text = DocumentMaster.currencyRate.ToString("0.######")
            txt_rmarks.Text = DocumentMaster.Remarks
            cmb_payment.SelectedValue = DocumentMaster.PaymentAccRef

            ' lpoReference is a form field set by MapPOToDocumentMaster, not a property of
            ' DocumentMaster.
            txt_lpo.Text = lpoReference
            txt_due_date.Text = Format(DocumentMaster.dueDate, Code.GlobalDatedFromat)

            ' The grid style is configured before initialGrid loads the lines, and mode options
            ' are applied after the grid holds the document.
            ConfigureInvoiceGridStyle()
            UsrDocumentTransactions2.initialGrid(DocumentMaster)
            ApplyDocumentModeOptions()

        Catch ex As Exception
            ' An error here leaves whatever controls were already filled in place.
            Code.MsgBox("FillFormFromDocumentMaster: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function LoadSalesInvoice(docRef As String) As Boolean
        Try

            Using con = Code.GetConnection(60)
                ' A null connection returns False. The Finally block still refreshes totals.
                If con Is Nothing Then Return False

                ' ==============================
                ' 1) HEADER
                ' ==============================
                Dim ds As DataSet = LoadDocumentHeader(con, docRef)
                ' A missing header row returns False and leaves DocumentMaster as it was.
                If ds Is Nothing OrElse ds.Tables.Count < 2 Then Return False
                If ds.Tables(0).Rows.Count = 0 Then Return False
                ' ==============================
                DocumentMaster = MapPOToDocumentMaster(ds.Tables(0).Rows(0), ds.Tables(1), ds.Tables(2))
                If DocumentMaster Is Nothing Then Return False
                LoadDocumentTerms(con, DocumentMaster.docRef, DocumentMaster.branchCode)
                DocumentMaster.DocumentAdjustments = DocumentAdjustmentService.LoadAdjustments(con, "SALES", DocumentMaster.docType, DocumentMaster.docRef)
                ' The form gets its own list instance, so adding or removing adjustments on the
                ' form does not change the list held by DocumentMaster, although the adjustment
                ' objects themselves are shared.
                documentAdjustments = New List(Of DocumentAdjustment)(DocumentMaster.DocumentAdjustments)

                FillFormFromDocumentMaster()
                Return DocumentMaster IsNot Nothing
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadSalesInvoice: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Finally
            ' Finally runs on every exit, including the early Returns and the error path, so the
            ' grid totals are recomputed even when loading fails.
            UsrDocumentTransactions2.RefreshTotal()
        End Try
    End Function






    Private Function LoadDocumentHeader(
    con As SqlConnection,
    docRef As String
) As DataSet

        Try
            ' Three statements run in one round trip, and the adapter fills them into three tables
            ' in order. The address statement looks up the header's address_code again. When
            ' a.city is not numeric, the city join fails and the text itself is used, so "Home",
            ' "East", block 3, road 5, building 7 gives "HOME EAST - BLOCK 3 - ROAD 5 - BUILDING
            ' 7".
            Using cmd As New SqlCommand("
            /* HEADER */
            SELECT *
            FROM so_in_Header
            WHERE DOC_REF = @DOC_REF AND DOC_TYPE = @DOC_TYPE;

            /* DETAILS */
SELECT
    d.DOC_REF,
    d.LINE_TYPE,
    d.LOCN_CODE,
    d.ITEM_CODE,
    d.ITEM_DESCR,
    d.ITEM_QTY,
    d.ITEM_UNIT,
    d.ITEM_FACTOR,
    d.ITEM_PRICE,
    d.DISC_AMT,
    d.DISC_PERC,
    d.LOC_TOT_AMT,
    d.FOR_TOT_AMT,
    d.ITEM_PRICE_FOR,
    d.TRN,
    d.USR,
    d.ITEM_COST,
    d.COST_PER_UNIT,
    d.stampdatetime,
    d.vat_amt,
    d.barcode,
    d.comment,
    d.from_doc_ref,
    d.total_cost,
    d.total_line_discount,
    d.from_trn,
    d.lineRounding,
    d.taxHeaderID,
    d.taxPercentage,
    d.taxList,
    d.taxValues,
    d.vatCategory,

    m.Stock_type        AS ItemType,
    m.name              AS ItemEnName,
    m.ar_descr          AS ItemArName,

    u.enName            AS enUnitName,
    u.arName            AS arUnitName,

    b.batch_ref,
    b.expire_date,
    b.product_date

FROM dbo.SO_IN_Detail d
OUTER APPLY (
        SELECT TOP (1) bt.batch_ref, bt.expire_date, bt.product_date
        FROM dbo.sc_batch_item_trans bt
        WHERE bt.tranid  = d.TRN
          AND bt.doc_ref = d.DOC_REF
        ORDER BY bt.batch_ref
      ) b
LEFT JOIN dbo.SC_MAST m
       ON m.code = d.ITEM_CODE
LEFT JOIN dbo.SC_UNIT u
       ON u.code = d.ITEM_UNIT
WHERE d.DOC_REF = @DOC_REF
ORDER BY d.TRN;

            /* ADDRESS */
SELECT  a.*,
        ISNULL(c.cityEnName, a.city) AS cityEnName,
        ISNULL(c.cityArName, a.city) AS cityArName,
        UPPER(
            ISNULL(a.address_name,'') + ' ' +
            ISNULL(c.cityEnName, ISNULL(a.city,'')) +
            ' - Block ' + ISNULL(a.block,'') +
            ' - Road ' + ISNULL(a.road,'') +
            ' - Building ' + ISNULL(a.building,'')
        ) AS full_address2
FROM cust_address_master a WITH (NOLOCK)
LEFT JOIN sysCityMaster c WITH (NOLOCK)
       ON ISNUMERIC(a.city) = 1
      AND c.cityID = TRY_CAST(a.city AS INT)
WHERE a.address_code = (
        SELECT TOP (1) address_code
        FROM so_in_header WITH (NOLOCK)
        WHERE doc_ref = @DOC_REF AND doc_type = @DOC_TYPE
      );
", con)

                ' A CommandTimeout of 0 lets the command wait without a time limit.
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@DOC_REF", docRef)
                ' The document type comes from the form's doc_type field, not from a parameter, so
                ' it must be set before this runs.
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet()
                    ' A single Fill loads all three result sets.
                    da.Fill(ds) ' ✅ Fill واحد بس

                    Return ds
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadDocumentHeader: " & ex.Message,,, MsgBoxStyle.Critical)
            ' On error the caller receives Nothing, and LoadSalesInvoice turns that into False.
            Return Nothing
        End Try
    End Function


    Private Function MapPOToDocumentMaster(
    h As DataRow,
    dtDetails As DataTable,
    dtAddress As DataTable
) As DocumentMasterModel

        Try
            Dim po As New DocumentMasterModel()

            ' =============================
            ' 1) Addresses
            ' =============================

            Dim addressesList As New List(Of LanriDex.CustomerMaster.CustomerAddress)
            ' Each address row becomes one CustomerAddress, with null columns mapped to "".
            ' Because the query filters by one address_code, usually at most one row arrives.
            For Each addrRow As DataRow In dtAddress.Rows
                Dim addr As New LanriDex.CustomerMaster.CustomerAddress
                With addr
                    .CustomerCode = mycon.IsNull(addrRow("cust_code"), "")
                    .AddressCode = mycon.IsNull(addrRow("address_code"), "")
                    .AddressName = mycon.IsNull(addrRow("address_name"), "")

                    .City = mycon.IsNull(addrRow("city"), "")
                    .cityEnName = mycon.IsNull(addrRow("cityEnName"), "")
                    .cityArName = mycon.IsNull(addrRow("cityArName"), "")

                    .Block = mycon.IsNull(addrRow("block"), "")
                    .Road = mycon.IsNull(addrRow("road"), "")
                    .Building = mycon.IsNull(addrRow("building"), "")
                    .Flat = mycon.IsNull(addrRow("flat"), "")
                    .Floor = mycon.IsNull(addrRow("floor"), "")
                    .Note = mycon.IsNull(addrRow("note"), "")
                    .CountryCode = mycon.IsNull(addrRow("CountryCode"), "")
                    .GoogleMapAddress = mycon.IsNull(addrRow("google_map_address"), "")

                    ' Full Address
                    .FullAddress = mycon.IsNull(addrRow("full_address2"), "")
                End With

                addressesList.Add(addr)
            Next

            ' =============================
            ' 2) Customer Master
            ' =============================

            Dim customer As New CustomerMaster With {
            .CustomerCode = DbStr(h("cust_code"), String.Empty).ToString(),
            .Name = DbStr(h("cust_NAME"), String.Empty).ToString(),
            .Mobile = DbStr(h("mobile"), String.Empty).ToString(),
            .Addresses = addressesList
        }

            ' The field is reset on each call, so a header without an lpo_ref column leaves it
            ' empty instead of keeping the previous document's value.
            lpoReference = String.Empty
            If h.Table.Columns.Contains("lpo_ref") Then
                lpoReference = DbStr(h("lpo_ref"), String.Empty).ToString()
            End If
            Dim otherRef As String = String.Empty
            ' cust_ref is read only if the column exists in the header result.
            If String.IsNullOrWhiteSpace(otherRef) AndAlso h.Table.Columns.Contains("cust_ref") Then
                otherRef = DbStr(h("cust_ref"), String.Empty).ToString()
            End If

            With po

                ' =============================
                ' 3) Document Header
                ' =============================

                .docType = DbStr(h("DOC_TYPE"), doc_type).ToString()
                .docRef = DbStr(h("DOC_REF"), String.Empty).ToString()
                ' Null dates become Date.MinValue rather than Nothing.
                .docDate = NzDate(h("DOC_DATE"), Date.MinValue)
                .lpoDate = NzDate(h("cust_Date"), Date.MinValue)
                .dueDate = NzDate(h("DUEDATE"), Date.MinValue)

                ' Null branch, location and currency columns fall back to the defaults held by
                ' Code.
                .branchCode = DbStr(h("branch_code"), Code.Branch_Code).ToString()

                ' رقم المخزن في RC = locn_code
                .InvCode = DbStr(h("locn_code"), Code.Default_Location_Code).ToString()
                .currencyCode = DbStr(h("CURR"), Code.Default_Currency_Code).ToString()
                ' A null rate defaults to 1, so foreign and local amounts are treated as equal.
                .currencyRate = NzDec(h("RATE"), 1D)

                .PaymentAccRef = DbStr(h("payment_acc_ref"), Nothing).ToString()

                .DiscountAmount = DbDec(h("DISC_AMT"))
                .VatAmount = DbDec(h("vat_amt"))
                .NetAmount = DbDec(h("TRAN_AMT"))


                ' A null status defaults to "O", which enables Button10 below when page 668
                ' permission is held.
                .status = DbStr(h("status"), "O").ToString()

                .Remarks = DbStr(h("ANAL1"), Nothing).ToString()

                .entityMaster = customer
                .otherRef = otherRef
                .PriceListCode = ValueParse.ToStr(h("Price_code"), "")


                .Remarks = ValueParse.ToStr(h("ANAL1"), "")
                .InvCode = ValueParse.ToStr(h("locn_code"), Code.Default_Location_Code)

                ' ختم التوصيل
                .delivery_method_id = ValueParse.ToInt(h("delivery_method_id"), 0)


            End With
            ' Documents in status "P" get Button10 disabled. Other statuses enable it again when
            ' the user may save (page 668), as ApplySalesInvoiceActionPermissions does.
            If po.status = "P" Then
                Button10.Enabled = False
            Else
                Button10.Enabled = HasAnyPagePermission("668")
            End If
            ' The payment combo is set here from the model and set again by
            ' FillFormFromDocumentMaster.
            cmb_payment.SelectedValue = po.PaymentAccRef

            ' =============================
            ' 4) Transactions (Lines)
            ' =============================


            po.items = New List(Of BillTransaction)

            ' Each detail row becomes one item. The batch is an OUTER APPLY of one row, so a line
            ' with no batch still appears with an empty BatchRef, and a line with several matching
            ' batch rows comes once, with one of them.
            For Each r As DataRow In dtDetails.Rows

                ' نخزن السعر قبل الضريبة كـ الأساس الأدق لمنع تكرار الضريبة على السطر
                Dim itemPrice = r("ITEM_PRICE")
                ' ITEM_PRICE_FOR takes priority when the column exists and is not null. With
                ' ITEM_PRICE 10 and ITEM_PRICE_FOR null, UnitPrice is 10. With ITEM_PRICE_FOR 9.5,
                ' it is 9.5.
                If r.Table.Columns.Contains("ITEM_PRICE_FOR") AndAlso Not IsDBNull(r("ITEM_PRICE_FOR")) Then
                    itemPrice = r("ITEM_PRICE_FOR")
                End If
                Dim tr As New LanriDex.BillTransaction
                With tr
                    ' A null transaction id maps to 0.
                    .TranId = Nz(r("trn"), 0)
                    .TranType = DbStr(r("LINE_TYPE"), "S").ToString()
                    .ItemCode = DbStr(r("ITEM_CODE"), Nothing).ToString()
                    .ItemEnName = DbStr(r("ItemEnName"), String.Empty).ToString()
                    .ItemArName = DbStr(r("ItemArName"), String.Empty).ToString()
                    .arUnitName = DbStr(r("arUnitName"), String.Empty).ToString()
                    .enUnitName = DbStr(r("enUnitName"), String.Empty).ToString()
                    .Barcode = DbStr(r("barcode"), String.Empty).ToString()
                    .Qty = NzDec(r("ITEM_QTY"), 0D)
                    .Unit = DbStr(r("ITEM_UNIT"), "PCS").ToString()
                    .Factor = NzDec(r("ITEM_FACTOR"), 1D)
                    .UnitPrice = NzDec(itemPrice, 0D)
                    .Discount = NzDec(r("DISC_AMT"), 0D)
                    .VatAmt = NzDec(r("vat_amt"), 0D)
                    .NetPrice = NzDec(r("FOR_TOT_AMT"), 0D)
                    ' A null foreign total falls back to the local total. With FOR_TOT_AMT null
                    ' and LOC_TOT_AMT 25, NetPrice is 25.
                    If IsDBNull(r("FOR_TOT_AMT")) Then .NetPrice = NzDec(r("LOC_TOT_AMT"), 0D)
                    .Cost = NzDec(r("ITEM_COST"), 0D)
                    .Cost = NzDec(r("total_cost"), 0D)
                    .vatCategory = DbStr(r("vatCategory"), Nothing).ToString()
                    .itemNote = DbStr(r("comment"), Nothing).ToString()
                    .TaxHeaderId = Nz(r("TaxHeaderId"), "0")
                    .TaxList = DbStr(r("TaxList"), Nothing).ToString
                    .TaxPercentage = NzDec(r("TaxPercentage"), 0D)
                    .TaxValues = DbStr(r("TaxValues"), Nothing).ToString
                    .roundingAmt = NzDec(r("lineRounding"), 0D)
                    .ItemType = DbStr(r("ItemType"), "Stocking").ToString()
                    .BatchRef = DbStr(r("batch_ref"), String.Empty).ToString()
                    ' Dates are taken only when the value is a DateTime. DBNull from a line
                    ' without a batch gives an empty nullable date.
                    .expDate = If(TypeOf r("expire_date") Is DateTime, CDate(r("expire_date")), CType(Nothing, Date?))
                    .proDate = If(TypeOf r("product_date") Is DateTime, CDate(r("product_date")), CType(Nothing, Date?))

                End With
                po.items.Add(tr)
            Next

            ' The returned model is not yet assigned. LoadSalesInvoice stores it in
            ' DocumentMaster.
            Return po

        Catch ex As Exception
            Code.MsgBox("MapPOToDocumentMaster: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' Any mapping error, such as a missing column, is reported and yields Nothing, which
            ' stops LoadSalesInvoice.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates dst_doc on first use and adds a "terms" table with three string columns. Repeated
    ''' calls do nothing more.
    ''' </summary>
    Private Sub EnsureTermsDataSet()
        If dst_doc Is Nothing Then
            dst_doc = New DataSet()
        End If

        ' An existing terms table is left untouched, along with its rows and columns.
        If dst_doc.Tables.Contains("terms") Then
            Exit Sub
        End If

        Dim tblTerms As New DataTable("terms")
        tblTerms.Columns.Add("condition_en_details", GetType(String))
        tblTerms.Columns.Add("condition_ar_details", GetType(String))
        tblTerms.Columns.Add("name", GetType(String))
        dst_doc.Tables.Add(tblTerms)
    End Sub

End Class
