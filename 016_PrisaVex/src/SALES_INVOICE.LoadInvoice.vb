' Loads a saved sales invoice by document reference into the form's model and controls, and
' handles the delete, new-document, clear and close actions. LoadSalesInvoice opens a connection,
' runs one batch through LoadDocumentHeader, maps the header, detail lines and address rows into a
' DocumentMasterModel with MapPOToDocumentMaster, attaches adjustments loaded separately, then
' fills the form. DocumentMaster and documentAdjustments are shared form state: loading, ClearForm
' and the delete handler (through ClearForm) all replace them, and the transactions grid is
' reinitialised or refreshed from them. Failures in each step are shown in a message box and
' reported as False or Nothing rather than thrown.
Imports System.Data.SqlClient
Imports LanriDex

Partial Public Class SALES_INVOICE
    Inherits MyFrmStyle


    ''' <summary>
    ''' Returns True only when a header row exists for docRef and mapping produced a model. Form
    ''' state is replaced only after mapping succeeds, so an unknown reference leaves the current
    ''' document on screen.
    ''' </summary>
    Public Function LoadSalesInvoice(docRef As String) As Boolean
        Try
            ' The Using block disposes the connection on every exit, including the early False
            ' returns.
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return False
                ' ===================== LOAD HEADER =====================


                Dim ds = LoadDocumentHeader(con, docRef)
                ' LoadDocumentHeader returns Nothing after a query error, so this covers both a
                ' failed query and a batch that returned too few result sets.
                If ds Is Nothing OrElse ds.Tables.Count < 2 Then Return False
                If ds.Tables(0).Rows.Count = 0 Then Return False
                ' Tables are passed in batch order: header row, detail lines, address rows. Only
                ' the first header row is used.
                DocumentMaster = MapPOToDocumentMaster(ds.Tables(0).Rows(0), ds.Tables(1), ds.Tables(2))
                If DocumentMaster Is Nothing Then Return False
                ' Load document adjustments from database.
                DocumentMaster.DocumentAdjustments = LanriDex.DocumentAdjustmentService.LoadAdjustments(con, "SALES", DocumentMaster.docType, DocumentMaster.docRef)
                ' The list constructor copies the items into a new list, so the form's
                ' documentAdjustments is a separate list from the model's property. ClearForm, by
                ' contrast, gives both the same list instance.
                documentAdjustments = New List(Of LanriDex.DocumentAdjustment)(DocumentMaster.DocumentAdjustments)
                ' The form is filled only after the model is complete, adjustments included, so
                ' the controls see the whole document.
                FillFormFromDocumentMaster()
                Return DocumentMaster IsNot Nothing
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadSalesInvoice: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Finally
            ' Finally runs even after an early Return False or a caught error, so the grid totals
            ' are always recalculated from whatever model is current.
            UsrDocumentTransactions2.RefreshTotal()
        End Try
    End Function
    Private Function LoadDocumentHeader(con As SqlConnection, docRef As String) As DataSet
        Try
            ' The batch returns three result sets in statement order: header, detail lines ordered
            ' by TRN, then address rows for the header's address_code. A detail line with more
            ' than one matching sc_batch_item_trans row comes back once, with one batch row. The city
            ' name is joined only when a.city is numeric; otherwise cityEnName and cityArName fall
            ' back to the raw city text. Example full_address2 for address_name "Home",
            ' non-numeric city "X", block 1, road 2, building 3: "HOME X - BLOCK 1 - ROAD 2 -
            ' BUILDING 3".
            Using cmd As New SqlCommand("
            /* HEADER */
            SELECT *
            FROM so_in_Header
            WHERE DOC_REF = @DOC_REF;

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
        WHERE doc_ref = @DOC_REF
      );
", con)
                ' A timeout of zero lets the batch run with no time limit.
                cmd.CommandTimeout = 0
                ' One parameter serves all three statements, including the subquery that finds the
                ' address code. AddWithValue infers its type from the String argument.
                cmd.Parameters.AddWithValue("@DOC_REF", docRef)
                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet()
                    ' Fill creates one table per result set in order. A reference with no header
                    ' still yields an empty header table, which the caller rejects by its row
                    ' count.
                    da.Fill(ds)
                    Return ds
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadDocumentHeader: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' The caller turns this Nothing into a False result.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds the customer from every address row passed in, the document fields from header row h,
    ''' and one BillTransaction per detail row. Besides mapping, it also sets btnSave and the
    ''' payment combo on the form.
    ''' </summary>
    Private Function MapPOToDocumentMaster(h As DataRow, dtDetails As DataTable, dtAddress As DataTable) As LanriDex.DocumentMasterModel
        Try

            Dim doc As New LanriDex.DocumentMasterModel
            Dim cust As New List(Of LanriDex.CustomerMaster.CustomerAddress)
            For Each addressRow As DataRow In dtAddress.Rows
                Dim address As New LanriDex.CustomerMaster.CustomerAddress()
                With address
                    ' Each address field becomes an empty string when the column is DBNull.
                    .CustomerCode = mycon.IsNull(addressRow("cust_code"), "")
                    .AddressCode = mycon.IsNull(addressRow("address_code"), "")
                    .AddressName = mycon.IsNull(addressRow("address_name"), "")
                    .City = mycon.IsNull(addressRow("city"), "")
                    .cityEnName = mycon.IsNull(addressRow("cityEnName"), "")
                    .cityArName = mycon.IsNull(addressRow("cityArName"), "")
                    .Block = mycon.IsNull(addressRow("block"), "")
                    .Road = mycon.IsNull(addressRow("road"), "")
                    .Building = mycon.IsNull(addressRow("building"), "")
                    .Flat = mycon.IsNull(addressRow("flat"), "")
                    .Floor = mycon.IsNull(addressRow("floor"), "")
                    .Note = mycon.IsNull(addressRow("note"), "")
                    .CountryCode = mycon.IsNull(addressRow("CountryCode"), "")
                    .GoogleMapAddress = mycon.IsNull(addressRow("google_map_address"), "")
                    .FullAddress = mycon.IsNull(addressRow("full_address2"), "")
                End With
                cust.Add(address)
            Next

            Dim customer As New LanriDex.CustomerMaster
            With customer
                .CustomerCode = LanriDex.DbValueHelper.DbStr(h("cust_code"), String.Empty).ToString()
                .Name = LanriDex.DbValueHelper.DbStr(h("cust_NAME"), String.Empty).ToString()
                .Mobile = LanriDex.DbValueHelper.DbStr(h("mobile"), String.Empty).ToString()
                .Addresses = cust
            End With


            Dim otherRef As String = String.Empty
            ' The Columns.Contains checks stop indexing from throwing when a header table lacks
            ' that column. cust_ref is used only when lpo_ref is missing or blank. For example,
            ' lpo_ref "  " and cust_ref "C1" give otherRef "C1".
            If h.Table.Columns.Contains("lpo_ref") Then
                otherRef = LanriDex.DbValueHelper.DbStr(h("lpo_ref"), String.Empty).ToString()
            End If
            ' Allows supporting cust_ref if stored there instead.
            If String.IsNullOrWhiteSpace(otherRef) AndAlso h.Table.Columns.Contains("cust_ref") Then
                otherRef = LanriDex.DbValueHelper.DbStr(h("cust_ref"), String.Empty).ToString()
            End If

            With doc
                ' A null DOC_TYPE falls back to the form's own doc_type.
                .docType = LanriDex.DbValueHelper.DbStr(h("DOC_TYPE"), doc_type).ToString()
                .docRef = LanriDex.DbValueHelper.DbStr(h("DOC_REF"), String.Empty).ToString()
                ' Null dates become Date.MinValue rather than Nothing.
                .docDate = NzDate(h("DOC_DATE"), Date.MinValue)
                .lpoDate = NzDate(h("cust_Date"), Date.MinValue)
                .dueDate = NzDate(h("DUEDATE"), Date.MinValue)
                .branchCode = LanriDex.DbValueHelper.DbStr(h("branch_code"), Code.Branch_Code).ToString()
                .InvCode = LanriDex.DbValueHelper.DbStr(h("locn_code"), Code.Default_Location_Code).ToString()
                .currencyCode = LanriDex.DbValueHelper.DbStr(h("CURR"), Code.Default_Currency_Code).ToString()
                ' A null RATE is read as 1, so a missing rate keeps amounts at their face value.
                .currencyRate = NzDec(h("RATE"), 1)
                .PaymentAccRef = LanriDex.DbValueHelper.DbStr(h("payment_acc_ref"), Nothing).ToString()

                .DiscountAmount = LanriDex.DbValueHelper.DbDec(h("DISC_AMT"))
                .VatAmount = LanriDex.DbValueHelper.DbDec(h("vat_amt"))
                .NetAmount = LanriDex.DbValueHelper.DbDec(h("TRAN_AMT"))

                ' A null status reads as "O". Only "P" changes the form below.
                .status = LanriDex.DbValueHelper.DbStr(h("status"), "O").ToString()

                .Remarks = LanriDex.DbValueHelper.DbStr(h("ANAL1"), Nothing).ToString()
                .entityMaster = customer
                .otherRef = otherRef
                .PriceListCode = LanriDex.ValueParse.ToStr(h("Price_code"), "")
                ' The ValueParse reads of Remarks and InvCode overwrite the values set a few lines
                ' above, so their defaults ("" and the default location) are the ones that remain.
                .Remarks = LanriDex.ValueParse.ToStr(h("ANAL1"), "")
                .InvCode = LanriDex.ValueParse.ToStr(h("locn_code"), Code.Default_Location_Code)
                .delivery_method_id = LanriDex.ValueParse.ToInt(h("delivery_method_id"), 0)

            End With
            ' A status of "P" disables saving. Any other status leaves btnSave as it was, and
            ' ClearForm and the new-document button set it to True.
            If doc.status = "P" Then
                btnSave.Enabled = False
            End If
            ' The payment combo is selected from the mapped account reference before the detail
            ' lines are read.
            cmb_payment.SelectedValue = doc.PaymentAccRef
            doc.items = New List(Of LanriDex.BillTransaction)

            ' Rows arrive ordered by TRN, so doc.items keeps that line order.
            For Each d As DataRow In dtDetails.Rows

                ' ITEM_PRICE_FOR wins when it is present and not null. For example, ITEM_PRICE 10
                ' with ITEM_PRICE_FOR 4 gives UnitPrice 4. With ITEM_PRICE_FOR null, UnitPrice is
                ' 10.
                Dim billPrice = d("ITEM_PRICE")
                If d.Table.Columns.Contains("ITEM_PRICE_FOR") AndAlso
   Not IsDBNull(d("ITEM_PRICE_FOR")) Then billPrice = d("ITEM_PRICE_FOR")
                Dim billTransaction As New LanriDex.BillTransaction()
                With billTransaction
                    .TranId = Nz(d("trn"), 0)
                    .TranType = LanriDex.DbValueHelper.DbStr(d("LINE_TYPE"), "S").ToString()
                    .ItemCode = LanriDex.DbValueHelper.DbStr(d("ITEM_CODE"), Nothing).ToString()
                    .ItemEnName = LanriDex.DbValueHelper.DbStr(d("ItemEnName"), String.Empty).ToString()
                    .ItemArName = LanriDex.DbValueHelper.DbStr(d("ItemArName"), String.Empty).ToString()
                    .arUnitName = LanriDex.DbValueHelper.DbStr(d("arUnitName"), String.Empty).ToString()
                    .enUnitName = LanriDex.DbValueHelper.DbStr(d("enUnitName"), String.Empty).ToString()
                    .Barcode = LanriDex.DbValueHelper.DbStr(d("barcode"), String.Empty).ToString()
                    .Qty = NzDec(d("ITEM_QTY"), 0)
                    .Unit = LanriDex.DbValueHelper.DbStr(d("ITEM_UNIT"), "PCS").ToString()
                    .Factor = NzDec(d("ITEM_FACTOR"), 1)
                    .UnitPrice = NzDec(billPrice, 0)

                    .Discount = NzDec(d("DISC_AMT"), 0)
                    .VatAmt = NzDec(d("vat_amt"), 0)
                    .NetPrice = NzDec(d("FOR_TOT_AMT"), 0)
                    ' LOC_TOT_AMT is used only when FOR_TOT_AMT is DBNull. A stored FOR_TOT_AMT of
                    ' 0 stays 0.
                    .NetPrice = If(IsDBNull(d("FOR_TOT_AMT")), NzDec(d("LOC_TOT_AMT"), 0), .NetPrice)

                    .Cost = NzDec(d("ITEM_COST"), 0)
                    ' This overwrites the ITEM_COST value, so Cost ends as total_cost, or 0 when
                    ' that is null.
                    .Cost = NzDec(d("total_cost"), 0)

                    .vatCategory = LanriDex.DbValueHelper.DbStr(d("vatCategory"), Nothing).ToString()

                    .itemNote = LanriDex.DbValueHelper.DbStr(d("comment"), Nothing).ToString()
                    ' TaxHeaderId defaults to the string "0" when null.
                    .TaxHeaderId = Nz(d("TaxHeaderId"), "0")
                    .TaxList = LanriDex.DbValueHelper.DbStr(d("TaxList"), Nothing).ToString()
                    .TaxPercentage = NzDec(d("TaxPercentage"), 0)
                    .TaxValues = LanriDex.DbValueHelper.DbStr(d("TaxValues"), Nothing).ToString()
                    .roundingAmt = NzDec(d("lineRounding"), 0)
                    ' "Stocking" applies when the item code has no SC_MAST row (the LEFT JOIN
                    ' gives null) or Stock_type is null.
                    .ItemType = LanriDex.DbValueHelper.DbStr(d("ItemType"), "Stocking").ToString()
                    ' A line with no batch row gets an empty BatchRef.
                    .BatchRef = LanriDex.DbValueHelper.DbStr(d("batch_ref"), String.Empty).ToString()
                    ' A Date is assigned only when the column actually holds one. A line with no
                    ' batch row gets DBNull from the OUTER APPLY and leaves the date as Nothing.
                    .expDate = If(TypeOf d("expire_date") Is Date, CType(d("expire_date"), Date?), Nothing)
                    .proDate = If(TypeOf d("product_date") Is Date, CType(d("product_date"), Date?), Nothing)
                End With

                doc.items.Add(billTransaction)
            Next


            Return doc

        Catch ex As Exception
            Code.MsgBox("MapPOToDocumentMaster: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' The caller treats Nothing as a failed load.
            Return Nothing
        End Try

    End Function
    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub btnFindEntity_Click(sender As Object, e As EventArgs) Handles btnFindEntity.Click
        ' simply delegate to the textbox's double-click handler
        TextBox4_DoubleClick(sender, New EventArgs())
    End Sub


    ''' <summary>
    ''' Deletes the loaded document. It needs both a non-blank reference in txt_doc_ref and a loaded
    ''' model, then asks for confirmation. The repository receives the current user and business
    ''' type.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Current Document Reference
            Dim docRef As String = txt_doc_ref.Text


            If String.IsNullOrWhiteSpace(docRef) Then
                Return
            End If
            If DocumentMaster Is Nothing Then
                Return
            End If


            ' Any answer other than Yes cancels the delete.
            If Code.MsgBox("Are you sure you want to delete this document?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> vbYes Then
                Return
            End If


            ' ===================== DELETE START =====================
            If IsNothing(Me.DocumentMaster) = False Then


                Using con As SqlConnection = GetConnection(60)
                    If con Is Nothing Then Return

                    Dim result = LanriDex.DocumentDeleteRepository.Delete(
                    con,
                    DocumentMaster,
                    usr_id,
                    Business_type,
                    False)

                    ' On failure the repository's message is shown, but the steps below still run.
                    If Not result.Result Then
                        Code.MsgBox(result.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End If
                    ' The form is cleared and saving re-enabled whether or not the delete
                    ' succeeded, so the document leaves the screen either way.
                    ClearForm()
                    btnSave.Enabled = True
                    ' Permissions are applied last, so they can override the btnSave state set
                    ' just above.
                    ApplySalesInvoiceActionPermissions()
                End Using

            End If


        Catch ex As Exception
            Code.MsgBox("Delete document failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new document. It clears the form, then sets defaults again so they apply even when
    ''' ClearForm skipped its work.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Try
            ' Clear existing data and UI
            ClearForm()

            ' Enable actions for new document
            btnSave.Enabled = True
            Button1.Enabled = True
            ' This runs after Button1 is enabled, so permissions can still disable it.
            ApplySalesInvoiceActionPermissions()

            ' Set default dates
            Dim todayText As String = Format(Date.Today, Code.GlobalDatedFromat)
            ' ClearForm does nothing while Loaded is False, so the dates are set here as well.
            txt_doc_date.Text = todayText
            txt_due_date.Text = todayText
            txt_lpo_date.Text = todayText

            ' Set default currency only if dropdown is populated
            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If

            ' Refresh totals if control is available
            If Not IsNothing(UsrDocumentTransactions2) Then
                ' The totals are recalculated from the fresh model that ClearForm created.
                UsrDocumentTransactions2.RefreshTotal()
            End If

        Catch ex As Exception
            Code.MsgBox("Button16_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing until Loaded is True. It resets the controls, builds an empty model with
    ''' doc_type, the branch and the default location, then reinitialises the grid and reapplies
    ''' mode options and permissions to that model.
    ''' </summary>
    Private Sub ClearForm()
        Try
            If Loaded Then
                ' document reference & dates
                txt_doc_ref.Text = String.Empty
                txt_cust_code.Text = String.Empty
                txt_cust_name.Text = String.Empty
                txt_cust_code.Tag = Nothing
                selectedAddressCode = Nothing
                Dim todayText As String = Format(Date.Today, Code.GlobalDatedFromat)
                txt_doc_date.Text = todayText
                txt_due_date.Text = todayText
                txt_lpo_date.Text = todayText

                ' misc fields
                txt_mobile.Text = String.Empty
                txtOtherRef.Text = String.Empty

                ' This rate may be replaced below when the currency combo is bound and its rate is
                ' applied.
                txt_rate.Text = 1
                txt_rmarks.Text = String.Empty
                txt_sales_man.Text = String.Empty
                txt_sales_name.Text = String.Empty

                ' default currency selection
                If cmb_currency.DataSource IsNot Nothing Then
                    cmb_currency.SelectedValue = Code.Default_Currency_Code
                    ' The rate is derived from the currency just selected, replacing the 1 set
                    ' above.
                    SetCurrencyRateFromSelectedCurrency()
                End If
                ' reset save / view state
                btnSave.Enabled = True
                ' each record starts without addresses
                cmb_address.DataSource = Nothing
                ' new empty model
                DocumentMaster = New LanriDex.DocumentMasterModel()
                DocumentMaster.docType = doc_type
                DocumentMaster.branchCode = Code.Branch_Code
                DocumentMaster.InvCode = Code.Default_Location_Code
                documentAdjustments = New List(Of LanriDex.DocumentAdjustment)()
                ' The form field and the model share one empty list here, so adjustments added
                ' through either one appear in both.
                DocumentMaster.DocumentAdjustments = documentAdjustments

                ConfigureInvoiceGridStyle()
                If UsrDocumentTransactions2 IsNot Nothing Then
                    ' The grid is bound to the new model, so lines from the previous document do
                    ' not carry over.
                    UsrDocumentTransactions2.initialGrid(DocumentMaster)
                End If
                ApplyDocumentModeOptions() ' Re-apply any document mode options to the grid after clearing
                ApplySalesInvoiceActionPermissions()
                ' clear payment account selection
                If cmb_payment.DataSource IsNot Nothing Then
                    ' SelectedIndex -1 leaves the payment combo with no selection.
                    cmb_payment.SelectedIndex = -1
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("ClearForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Arabic is chosen when Arabic is the selected language or when default_language_master_id is
    ''' anything other than 1. For example, English selected with an id of 2 still gives True.
    ''' </summary>
    Private Function IsArabicUi() As Boolean
        Return Selected_language = LanriDex.LanriDex.Language.Arabic OrElse default_language_master_id <> 1
    End Function

    ''' <summary>
    ''' Returns arabicText whenever IsArabicUi is True, otherwise englishText.
    ''' </summary>
    Private Function UiText(englishText As String, arabicText As String) As String
        Return If(IsArabicUi(), arabicText, englishText)
    End Function


End Class
