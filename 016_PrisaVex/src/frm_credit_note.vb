' Lets a user create, load, save, post, print and delete credit notes raised against sales
' invoices, with `UsrDocumentTransactions2` holding the invoice lines and their totals. The Load
' event reads system parameters and fills the payment and currency lists, then sets `Loaded`, and
' `ClearForm` builds a blank `DocumentMasterModel` for the grid. After that, any source invoice
' queued through `PrepareFromSourceInvoice` is copied in. An existing document comes back through
' `LoadSalesInvoice`, which reads header, lines and address in one query, maps them to a model,
' attaches its adjustments and fills the controls. Saving validates the input, asks for a status,
' checks the credit limit on credit sales, builds a fresh model from the controls, applies totals
' and adjustments, and hands it to the repository. `DocumentMaster`, `documentAdjustments` and the
' `Loaded` flag are the state that these paths share.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' Credit note entry form on top of `MyFrmStyle`; `doc_type` decides whether printing, the
''' source-invoice button and the header label behave in credit-note mode ("CN") or the other way.
''' </summary>
Public Class frm_credit_note
    Inherits MyFrmStyle

    ''' <summary>
    ''' The document the form currently shows. `ClearForm` replaces it with a blank model and
    ''' `LoadSalesInvoice` replaces it with the mapped one. `btnSave_Click` reads only its branch
    ''' and location from it and builds a separate model for the save.
    ''' </summary>
    Public Property DocumentMaster As DocumentMasterModel
    ''' <summary>
    ''' Starts as "CN" and is compared case-insensitively by `IsCreditNoteMode`. The same value goes
    ''' to the Post dialog, the find dialog, the adjustments dialog and the report forms, and
    ''' `LoadCreditNoteSourceInvoice` sets it back to "CN" before copying lines.
    ''' </summary>
    Public Property doc_type As String = "CN"
    ''' <summary>
    ''' The form's working list of adjustments. The adjustments dialog, `ApplyInvoiceTotals` and the
    ''' save model each get a new list built from it, so dialog edits only take effect when the
    ''' dialog returns OK and the list is replaced.
    ''' </summary>
    Private documentAdjustments As New List(Of DocumentAdjustment)
    ''' <summary>
    ''' Holds the submit status badge between saves; it is passed back into the badge factory so
    ''' that a later submit can reuse it.
    ''' </summary>
    Private creditNoteZatcaStatusBadge As frm_maxplus_zatca_submit_result

    ''' <summary>
    ''' False until the Load event has finished its setup. `ClearForm`, the customer code handlers
    ''' and the currency handler all return early while it is False, so designer initialisation and
    ''' the combo binding in Load do not start lookups or overwrite fields.
    ''' </summary>
    Dim Loaded As Boolean = False

    Public Property From_Healthy_Doc_Ref As String
    ''' <summary>
    ''' Source invoice number waiting for the form to finish loading;
    ''' `LoadPendingSourceInvoiceIfAny` consumes it once.
    ''' </summary>
    Private _pendingSourceInvoiceNo As String = ""

    ''' <summary>
    ''' Can be called before the form is shown. Once the form is loaded the invoice is copied at
    ''' once; otherwise the number waits until the end of the Load event, which calls
    ''' `LoadPendingSourceInvoiceIfAny`.
    ''' </summary>
    Public Sub PrepareFromSourceInvoice(sourceInvoiceNo As String)
        _pendingSourceInvoiceNo = ValueParse.ToStr(sourceInvoiceNo, "").Trim()

        If Loaded Then
            LoadPendingSourceInvoiceIfAny()
        End If
    End Sub

    ''' <summary>
    ''' Fills a new credit note from the lines of a sales invoice. A blank number returns False.
    ''' True means either that the lines were copied or, before the form has loaded, only that the
    ''' number was queued for later.
    ''' </summary>
    Public Function LoadCreditNoteSourceInvoice(sourceInvoiceNo As String) As Boolean
        Try
            Dim srcInvNo As String = ValueParse.ToStr(sourceInvoiceNo, "").Trim()
            If String.IsNullOrWhiteSpace(srcInvNo) Then Return False

            ' Until the Load event has run, or while the grid control is missing, the number is
            ' stored and picked up at the end of the Load event.
            If Not Loaded OrElse UsrDocumentTransactions2 Is Nothing Then
                _pendingSourceInvoiceNo = srcInvNo
                Return True
            End If

            ' Clearing runs after the mode is forced to "CN", so the blank model that `ClearForm`
            ' creates carries the credit-note type and the copied lines go into that fresh model.
            doc_type = "CN"
            ClearForm()

            ' The grid control copies the source invoice's lines into itself, with "IN" and "S"
            ' passed as given. A Nothing or empty result counts as "no lines", and the form is
            ' left cleared.
            Dim copiedRows = UsrDocumentTransactions2.Copy_From(srcInvNo, "IN", Nothing, "S")
            If copiedRows Is Nothing OrElse copiedRows.Count = 0 Then
                Code.MsgBox("No invoice lines were found to create the credit note.", Nothing, Nothing, vbExclamation)
                Return False
            End If

            ' The source invoice number goes into the other-ref box. `btnSave_Click` refuses to
            ' save a credit note while this box is blank, and the save model stores it as
            ' `otherRef`.
            txtOtherRef.Text = srcInvNo
            ' Recalculates the grid totals and writes them, together with the current adjustments,
            ' onto the model.
            ApplyInvoiceTotals(DocumentMaster)
            Return True
        Catch ex As Exception
            Code.MsgBox("Load credit note source invoice failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The pending number is cleared before the load is tried, so a load that fails or shows a
    ''' message is not repeated by a later call. A blank number does nothing.
    ''' </summary>
    Private Sub LoadPendingSourceInvoiceIfAny()
        Dim srcInvNo As String = _pendingSourceInvoiceNo
        _pendingSourceInvoiceNo = ""
        If String.IsNullOrWhiteSpace(srcInvNo) Then Return
        LoadCreditNoteSourceInvoice(srcInvNo)
    End Sub

    ''' <summary>
    ''' Copies a loaded model into the controls, then re-initialises the grid from the model and
    ''' refreshes captions and permissions. Without a model it does nothing.
    ''' </summary>
    Private Sub FillFormFromDocumentMaster()
        Try
            If DocumentMaster Is Nothing Then Exit Sub

            ' The first address of the loaded customer becomes the preferred address. This happens
            ' before the customer code is written below, because changing that text starts
            ' `Get_Customer_Info`, which preselects `selectedAddressCode` in the address list.
            selectedAddressCode = Nothing
            If DocumentMaster.entityMaster IsNot Nothing AndAlso
       DocumentMaster.entityMaster.Addresses IsNot Nothing AndAlso
       DocumentMaster.entityMaster.Addresses.Count > 0 Then
                selectedAddressCode = DocumentMaster.entityMaster.Addresses(0).AddressCode
            End If

            txt_doc_ref.Text = DocumentMaster.docRef
            txt_doc_date.Text = DocumentMaster.docDate.ToString(Code.GlobalDatedFromat)

            ' Once the form is loaded, setting the code fires `txt_cust_code_TextChanged`, which
            ' clears the name and mobile and resets the currency to the default. The name, mobile
            ' and currency are therefore written after it so the document's own values remain.
            txt_cust_code.Text = DocumentMaster.entityMaster.CustomerCode
            txt_cust_name.Text = DocumentMaster.entityMaster.Name
            txt_mobile.Text = DocumentMaster.entityMaster.Mobile

            txtOtherRef.Text = DocumentMaster.otherRef
            ' Changing the currency fires `SetCurrencyRateFromSelectedCurrency`, which writes the
            ' master rate into the rate box; the next line then puts the document's saved rate
            ' back. For example, a document saved at 3.7 stays at 3.7 even if the master rate is
            ' now 3.75.
            cmb_currency.SelectedValue = DocumentMaster.currencyCode
            txt_rate.Text = DocumentMaster.currencyRate.ToString("0.######")

            txt_rmarks.Text = DocumentMaster.Remarks
            cmb_payment.SelectedValue = DocumentMaster.PaymentAccRef

            txt_lpo_date.Text = Format(DocumentMaster.lpoDate, Code.GlobalDatedFromat)
            txt_due_date.Text = Format(DocumentMaster.dueDate, Code.GlobalDatedFromat)

            ' The grid is re-initialised with the loaded model so that it shows that document's
            ' lines.
            ConfigureInvoiceGridStyle()
            UsrDocumentTransactions2.initialGrid(DocumentMaster)
            ApplyLocalizedFormText()
            ApplySalesInvoiceActionPermissions()

        Catch ex As Exception
            Code.MsgBox("FillFormFromDocumentMaster: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a saved document by reference and shows it. The steps are: read the three result sets,
    ''' map them to a model, attach the adjustments stored for side "SALES", copy them into
    ''' `documentAdjustments`, and fill the form. Any missing piece returns False.
    ''' </summary>
    Public Function LoadSalesInvoice(docRef As String) As Boolean
        Try
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Dim ds As DataSet = LoadDocumentHeader(con, docRef)
                ' The query returns header, lines and address tables in that order; a reference
                ' with no header row counts as not found.
                If ds Is Nothing OrElse ds.Tables.Count < 2 Then Return False
                If ds.Tables(0).Rows.Count = 0 Then Return False

                ' The mapper gets the header row, the lines table and the address table; it
                ' returns Nothing if any step fails.
                DocumentMaster = MapPOToDocumentMaster(
                ds.Tables(0).Rows(0),
                ds.Tables(1),
                ds.Tables(2))

                If DocumentMaster Is Nothing Then Return False

                ' Document adjustments are loaded separately and attached to the document.
                DocumentMaster.DocumentAdjustments =
                    DocumentAdjustmentService.LoadAdjustments(
                        con,
                        "SALES",
                        DocumentMaster.docType,
                        DocumentMaster.docRef)
                ' A separate list is built from the model's adjustments, so the form's working
                ' list and the loaded model do not share a list instance.
                documentAdjustments =
                    New List(Of DocumentAdjustment)(DocumentMaster.DocumentAdjustments)
                FillFormFromDocumentMaster()

                Return Not DocumentMaster Is Nothing
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadSalesInvoice: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False

        Finally
            ' Runs on every exit, including the early Returns and the error path, so the grid
            ' totals are recalculated even when nothing was loaded.
            UsrDocumentTransactions2.RefreshTotal()

        End Try
    End Function

    ''' <summary>
    ''' Runs the three-statement query for one document reference and returns the filled DataSet, or
    ''' Nothing after showing the error. `SqlDataAdapter.Fill` puts each result set into its own
    ''' table in statement order, which is the order `LoadSalesInvoice` indexes.
    ''' </summary>
    Private Function LoadDocumentHeader(con As SqlConnection, docRef As String) As DataSet
        Try
            ' Notes on the three statements. For each line, OUTER APPLY takes the first batch row
            ' ordered by `batch_ref`, so a line with several batches still appears once, and a
            ' line with none is kept with null batch columns. The LEFT JOINs keep lines whose item
            ' or unit has no master row. The address is the one whose code is on the header, and
            ' its city is looked up only when it is numeric, falling back to the stored text. For
            ' example, name "Home", city "Downtown", block "12", road "7" and building "3" give
            ' "HOME DOWNTOWN - BLOCK 12 - ROAD 7 - BUILDING 3".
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
                cmd.CommandTimeout = 0
                ' One parameter feeds all three statements, so header, lines and address always
                ' refer to the same document.
                cmd.Parameters.AddWithValue("@DOC_REF", docRef)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet()
                    da.Fill(ds)
                    Return ds
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadDocumentHeader: " & ex.Message, Nothing, Nothing, vbCritical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a `DocumentMasterModel` from the header row, with the customer and addresses taken
    ''' from the address table and one `BillTransaction` per line row. Any missing column or bad
    ''' value raises an error, which is reported and returns Nothing. Besides returning the model,
    ''' it disables Save for posted documents and sets the payment combo.
    ''' </summary>
    Private Function MapPOToDocumentMaster(h As DataRow,
                                           dtDetails As DataTable,
                                           dtAddress As DataTable) As DocumentMasterModel
        Try
            Dim md As New DocumentMasterModel()

            Dim addressList As New List(Of CustomerMaster.CustomerAddress)

            ' Columns are read by name, so an address table without one of these columns makes the
            ' whole mapping return Nothing.
            For Each r As DataRow In dtAddress.Rows
                Dim addr As New CustomerMaster.CustomerAddress()
                With addr
                    .CustomerCode = mycon.IsNull(r("cust_code"), "")
                    .AddressCode = mycon.IsNull(r("address_code"), "")
                    .AddressName = mycon.IsNull(r("address_name"), "")
                    .City = mycon.IsNull(r("city"), "")
                    .cityEnName = mycon.IsNull(r("cityEnName"), "")
                    .cityArName = mycon.IsNull(r("cityArName"), "")
                    .Block = mycon.IsNull(r("block"), "")
                    .Road = mycon.IsNull(r("road"), "")
                    .Building = mycon.IsNull(r("building"), "")
                    .Flat = mycon.IsNull(r("flat"), "")
                    .Floor = mycon.IsNull(r("floor"), "")
                    .Note = mycon.IsNull(r("note"), "")
                    .CountryCode = mycon.IsNull(r("CountryCode"), "")
                    .GoogleMapAddress = mycon.IsNull(r("google_map_address"), "")
                    .FullAddress = mycon.IsNull(r("full_address2"), "")
                End With
                addressList.Add(addr)
            Next

            Dim customer As New CustomerMaster()
            With customer
                .CustomerCode = DbStr(h("cust_code"), String.Empty).ToString()
                .Name = DbStr(h("cust_NAME"), String.Empty).ToString()
                .Mobile = DbStr(h("mobile"), String.Empty).ToString()
                .Addresses = addressList
            End With

            ' The other-ref value takes `lpo_ref` when that column exists and is not blank, and
            ' falls back to `cust_ref` otherwise. For example, an `lpo_ref` of "" with a
            ' `cust_ref` of "X1" gives "X1".
            Dim otherRefValue As String = String.Empty
            If h.Table.Columns.Contains("lpo_ref") Then
                otherRefValue = DbStr(h("lpo_ref"), String.Empty).ToString()
            End If
            If String.IsNullOrWhiteSpace(otherRefValue) AndAlso h.Table.Columns.Contains("cust_ref") Then
                otherRefValue = DbStr(h("cust_ref"), String.Empty).ToString()
            End If

            With md
                ' When the stored type is null, the form's current `doc_type` is used as the
                ' fallback.
                .docType = DbStr(h("DOC_TYPE"), doc_type).ToString()
                .docRef = DbStr(h("DOC_REF"), String.Empty).ToString()
                .docDate = NzDate(h("DOC_DATE"), DateTime.MinValue)

                .lpoDate = NzDate(h("cust_Date"), DateTime.MinValue)
                .dueDate = NzDate(h("DUEDATE"), DateTime.MinValue)

                .branchCode = DbStr(h("branch_code"), Code.Branch_Code).ToString()
                .InvCode = DbStr(h("locn_code"), Code.Default_Location_Code).ToString()
                .currencyCode = DbStr(h("CURR"), Code.Default_Currency_Code).ToString()
                .currencyRate = NzDec(h("RATE"), 1D)
                .PaymentAccRef = DbStr(h("payment_acc_ref"), Nothing).ToString()

                .DiscountAmount = DbDec(h("DISC_AMT"))
                .VatAmount = DbDec(h("vat_amt"))
                .NetAmount = DbDec(h("TRAN_AMT"))

                .status = DbStr(h("status"), "O").ToString()
                .Remarks = DbStr(h("ANAL1"), Nothing).ToString()
                .entityMaster = customer
                .otherRef = otherRefValue

                ' These assignments come later in the block than the earlier Remarks and InvCode
                ' assignments, so the values read through `ValueParse` here are the ones the model
                ' keeps.
                .PriceListCode = ValueParse.ToStr(h("Price_code"), "")
                .Remarks = ValueParse.ToStr(h("ANAL1"), "")
                .InvCode = ValueParse.ToStr(h("locn_code"), "")
                .delivery_method_id = ValueParse.ToInt(h("delivery_method_id"), 0)
            End With

            ' A posted document ("P") cannot be saved again from this form; `ClearForm`, New and
            ' the re-open path turn Save back on. A disabled Save also opens the adjustments
            ' dialog read-only.
            If md.status = "P" Then
                btnSave.Enabled = False
            End If
            cmb_payment.SelectedValue = md.PaymentAccRef
            md.items = New List(Of BillTransaction)()

            ' Each line row becomes one `BillTransaction`, in the TRN order the query sorts by.
            For Each r As DataRow In dtDetails.Rows
                ' The unit price prefers `ITEM_PRICE_FOR` when that column exists and is not null.
                ' The net amount below likewise prefers `FOR_TOT_AMT` over `LOC_TOT_AMT`.
                Dim priceValue As Object = r("ITEM_PRICE")
                If r.Table.Columns.Contains("ITEM_PRICE_FOR") AndAlso Not IsDBNull(r("ITEM_PRICE_FOR")) Then
                    priceValue = r("ITEM_PRICE_FOR")
                End If

                Dim it As New BillTransaction()
                With it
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
                    .UnitPrice = NzDec(priceValue, 0D)
                    .Discount = NzDec(r("DISC_AMT"), 0D)
                    .VatAmt = NzDec(r("vat_amt"), 0D)
                    .NetPrice = NzDec(r("LOC_TOT_AMT"), 0D)
                    If Not IsDBNull(r("FOR_TOT_AMT")) Then .NetPrice = NzDec(r("FOR_TOT_AMT"), 0D)
                    ' The second assignment replaces the first, so `Cost` ends up holding
                    ' `total_cost`.
                    .Cost = NzDec(r("ITEM_COST"), 0D)
                    .Cost = NzDec(r("total_cost"), 0D)
                    .vatCategory = DbStr(r("vatCategory"), Nothing).ToString()
                    .itemNote = DbStr(r("comment"), Nothing).ToString()

                    .TaxHeaderId = Nz(r("TaxHeaderId"), "0")
                    .TaxList = DbStr(r("TaxList"), Nothing).ToString()
                    .TaxPercentage = NzDec(r("TaxPercentage"), 0D)
                    .TaxValues = DbStr(r("TaxValues"), Nothing).ToString()
                    .roundingAmt = NzDec(r("lineRounding"), 0D)
                    .ItemType = DbStr(r("ItemType"), "Stocking").ToString()
                    .BatchRef = DbStr(r("batch_ref"), String.Empty).ToString()
                    ' The dates are set only when the column holds a real DateTime; a DBNull from
                    ' the outer-applied batch row leaves an empty Nullable.
                    .expDate = If(TypeOf r("expire_date") Is DateTime, New DateTime?(CDate(r("expire_date"))), New DateTime?)
                    .proDate = If(TypeOf r("product_date") Is DateTime, New DateTime?(CDate(r("product_date"))), New DateTime?)

                End With

                md.items.Add(it)
            Next

            Return md

        Catch ex As Exception
            Code.MsgBox("MapPOToDocumentMaster: " & ex.Message, Nothing, Nothing, vbCritical)
            Return Nothing
        End Try
    End Function


    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Close()
    End Sub

    ''' <summary>
    ''' The find button reuses the customer lookup that double-clicking the code box opens.
    ''' </summary>
    Private Sub btnFindEntity_Click(sender As Object, e As EventArgs) Handles btnFindEntity.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Deletes the loaded document after a Yes/No confirmation, through
    ''' `DocumentDeleteRepository.Delete` with the current user and business type. Nothing happens
    ''' without a reference or a loaded model.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Try
            Dim docRef = txt_doc_ref.Text

            If String.IsNullOrWhiteSpace(docRef) Then Exit Sub

            ' Need document master loaded
            If DocumentMaster Is Nothing Then Exit Sub

            If Code.MsgBox("Are you sure you want to delete this document?", Nothing, Nothing, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            If Not IsNothing(DocumentMaster) Then
                Using con As SqlConnection = Code.GetConnection(60)
                    If con Is Nothing Then Exit Sub
                    Dim result As SaveDocumentResult =
                        DocumentDeleteRepository.Delete(con, DocumentMaster, Code.usr_id, Code.Business_type, False)
                    ' A failed delete shows the repository's message, but the form is cleared and
                    ' Save is re-enabled in either case.
                    If Not result.Result Then
                        Code.MsgBox(result.Message, Nothing, Nothing, vbCritical)
                    End If
                    ClearForm()
                    btnSave.Enabled = True
                    ApplySalesInvoiceActionPermissions()
                End Using
            End If


        Catch ex As Exception
            Code.MsgBox("Delete document failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new document. Save and Delete are switched on first and then narrowed by
    ''' `ApplySalesInvoiceActionPermissions`, which can only disable them, so the final state
    ''' follows the user's page permissions.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        Try
            ClearForm()
            btnSave.Enabled = True
            Button1.Enabled = True
            ApplySalesInvoiceActionPermissions()
            Dim docDate As String = Format(Date.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = docDate
            txt_due_date.Text = docDate
            txt_lpo_date.Text = docDate

            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If

            UsrDocumentTransactions2.RefreshTotal()
        Catch ex As Exception
            Code.MsgBox("Button16_Click failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every header control and builds a blank model with the current type, branch and
    ''' default location, then re-initialises the grid on it. It does nothing before `Loaded` is
    ''' set.
    ''' </summary>
    Private Sub ClearForm()
        Try
            If Loaded = False Then Exit Sub


            txt_doc_ref.Text = String.Empty
            txt_cust_code.Text = String.Empty
            txt_cust_name.Text = String.Empty
            txt_cust_code.Tag = Nothing
            selectedAddressCode = Nothing


            Dim docDate As String = Format(Date.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = docDate
            txt_due_date.Text = docDate
            txt_lpo_date.Text = docDate

            txt_mobile.Text = String.Empty
            txtOtherRef.Text = String.Empty

            ' The rate is set to 1 first; the default-currency selection below then replaces it
            ' with that currency's rate when the combo is bound.
            txt_rate.Text = 1

            txt_rmarks.Text = String.Empty
            txt_sales_man.Text = String.Empty
            txt_sales_name.Text = String.Empty

            ' This runs while `DocumentMaster` still holds the outgoing model, so the currency
            ' code and rate go onto that model. The blank model created below takes its currency
            ' from the combo when the document is saved.
            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
                SetCurrencyRateFromSelectedCurrency()
            End If

            btnSave.Enabled = True

            cmb_address.DataSource = Nothing
            DocumentMaster = New DocumentMasterModel()
            DocumentMaster.docType = doc_type
            DocumentMaster.branchCode = Code.Branch_Code
            DocumentMaster.InvCode = Code.Default_Location_Code

            ' Start each form/draft with a clean adjustment list.
            documentAdjustments = New List(Of DocumentAdjustment)()
            ' Here the model and the form share the same list instance, so the blank document
            ' starts with no adjustments on both sides.
            DocumentMaster.DocumentAdjustments = documentAdjustments

            ConfigureInvoiceGridStyle()
            UsrDocumentTransactions2.initialGrid(DocumentMaster)
            ApplyDocumentModeOptions()
            ApplySalesInvoiceActionPermissions()
            ' Leaving no payment method selected makes `Check_Input` ask for one before saving.
            If cmb_payment.DataSource IsNot Nothing Then cmb_payment.SelectedIndex = -1
        Catch ex As Exception
            Code.MsgBox("ClearForm failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub
#Region "Status Timer"

    ''' <summary>
    ''' Fields used with the status timer: a one-second timer, and the time it was created.
    ''' </summary>
    Private lastStatusTime As DateTime = Now
    Private WithEvents statusTimer As Timer = New Timer() With {.Interval = 1000}

#End Region

    ''' <summary>
    ''' Behaviour flags read once in the Load event from system parameters. Each is True only when
    ''' its parameter reads "Yes", ignoring case.
    ''' </summary>
    Private check_stock_before_sales As Boolean = False
    Private block_sale_less_tag_price As Boolean = False
    Private Effect_Stock As Boolean = False


    ''' <summary>
    ''' Arabic captions are used when Arabic is the selected language, or when
    ''' `default_language_master_id` is anything other than 1. For example, English with a master id
    ''' of 2 still gives Arabic captions.
    ''' </summary>
    Private Function IsArabicUi() As Boolean
        ' Arabic UI check for this credit note form.
        Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic OrElse Code.default_language_master_id <> 1
    End Function

    ''' <summary>
    ''' Picks one of the two captions based on `IsArabicUi`.
    ''' </summary>
    Private Function UiText(ByVal englishText As String, ByVal arabicText As String) As String
        ' Keeps localized captions close to credit-note UI initialization.
        If IsArabicUi() Then Return arabicText
        Return englishText
    End Function

    ''' <summary>
    ''' Returns True if the permitted-pages table holds a row for any of the given ids; an empty id
    ''' list counts as permitted. A missing pages table or any error gives False. Single quotes are
    ''' doubled so an id can sit inside the `DataTable.Select` filter, and blank ids are skipped.
    ''' For example, ("0533", "0522") is True if either row exists.
    ''' </summary>
    Private Function HasAnyPagePermission(ByVal ParamArray pageIds() As String) As Boolean
        ' Checks whether any of the given page ids is among the user's permitted pages.
        Try
            If pageIds Is Nothing OrElse pageIds.Length = 0 Then Return True
            If Code.dst_pages Is Nothing OrElse Code.dst_pages.Tables.Count = 0 Then Return False
            If Not Code.dst_pages.Tables.Contains("pages") Then Return False

            Dim permittedPages As DataTable = Code.dst_pages.Tables("pages")
            For Each pageId In pageIds
                Dim safePageId As String = ValueParse.ToStr(pageId, "").Replace("'", "''")
                If safePageId = "" Then Continue For

                Dim filter As String = "page_id = '" & safePageId & "'"
                If permittedPages.Select(filter).Length > 0 Then Return True
            Next

            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets every caption through `UiText`, and keeps the layout left-to-right whatever the
    ''' language. A failure is logged and reported.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        ' Runtime captions keep this credit note aligned with sales UI.
        Try
            Dim arabic As Boolean = IsArabicUi()

            Me.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.RightToLeftLayout = False

            Text = UiText("Sales Invoice", "فاتورة مبيعات")
            TabPage1.Text = UiText("Invoice", "الفاتورة")
            GroupBox1.Title = UiText("Document Header", "بيانات المستند")
            gp_customer.Title = UiText("Customer Details", "بيانات العميل")
            invoiceLinesCard.Title = UiText("Invoice Lines", "بنود الفاتورة")
            invoiceLinesCard.SummaryText = UiText("Items, discounts, tax, and totals", "الأصناف والخصومات والضريبة والإجماليات")

            Button16.Text = UiText("New", "جديد")
            Button16.ToolTipText = UiText("Start a new sales invoice", "بدء فاتورة مبيعات جديدة")
            btnSave.Text = UiText("Save", "حفظ")
            btnSave.ToolTipText = UiText("Save or post the current sales invoice", "حفظ أو ترحيل فاتورة المبيعات الحالية")
            Button1.Text = UiText("Delete", "حذف")
            Button1.ToolTipText = UiText("Delete the current sales invoice when allowed", "حذف فاتورة المبيعات الحالية عند السماح")
            btnFindDocument.Text = UiText("Find", "بحث")
            btnFindDocument.ToolTipText = UiText("Find an existing sales invoice", "البحث عن فاتورة مبيعات موجودة")
            btnAdjustments.Text = UiText("Adjustments", "تعديلات")
            btnAdjustments.ToolTipText = UiText("Document adjustments", "تعديلات المستند")
            btnPrint.Text = UiText("Print", "طباعة")
            btnPrint.ToolTipText = UiText("Print the current sales invoice", "طباعة فاتورة المبيعات الحالية")
            btn_print_thermall.Text = UiText("Thermal Print", "طباعة حرارية")
            btn_print_thermall.ToolTipText = UiText("Print the current sales invoice on the thermal printer", "طباعة فاتورة المبيعات الحالية على الطابعة الحرارية")
            closebutton.Text = UiText("Close", "إغلاق")
            closebutton.ToolTipText = UiText("Close this sales invoice form", "إغلاق شاشة فاتورة المبيعات")

            Label1.Text = UiText("Doc Ref", "رقم المستند")
            Label2.Text = UiText("Doc Date", "تاريخ المستند")
            Label7.Text = UiText("LPO Date", "تاريخ الطلب")
            lbl_currency.Text = UiText("Currency", "العملة")
            lbl_rate.Text = UiText("Rate", "السعر")
            Label3.Text = UiText("Due Date", "تاريخ الاستحقاق")
            Label24.Text = UiText("Remarks", "ملاحظات")
            lbl_payment_method.Text = UiText("Payment", "الدفع")
            Label8.Text = UiText("Customer", "العميل")
            lbl_address.Text = UiText("Address", "العنوان")
            Label4.Text = UiText("Mobile", "الجوال")
            Label30.Text = UiText("Sales Man", "مندوب المبيعات")

            lbl_receipt_voucher.Text = UiText("Receipt Voucher", "سند قبض")
            lbl_customer_report.Text = UiText("Customer Report", "كشف العميل")
            lbl_edit_customer.Text = UiText("Edit Customer", "تعديل العميل")
            lbl_add_new.Text = UiText("Add New Customer", "عميل جديد")
            btnFindEntity.AccessibleName = UiText("Find customer", "بحث عن عميل")
            btn_find_invoice.AccessibleName = UiText("Find source sales invoice", "بحث عن فاتورة المصدر")

        Catch ex As Exception
            AppErrorLogger.LogException("SALES_INVOICE.ApplyLocalizedFormText", ex, Nothing)
            Code.MsgBox(UiText("Unable to refresh the sales invoice captions.", "تعذر تحديث عناوين شاشة فاتورة المبيعات."), Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Only ever turns these buttons off: each button keeps its current state only if the
    ''' permission check passes. Callers therefore enable a button first and call this afterwards.
    ''' The receipt voucher link is the exception; it is set directly from its own check and can be
    ''' turned on.
    ''' </summary>
    Private Sub ApplySalesInvoiceActionPermissions()
        ' Disables sales actions the user has no page permission for.
        Try
            Dim canWriteSales As Boolean =
                HasAnyPagePermission("0522")
            Dim canPrintSales As Boolean =
                HasAnyPagePermission("0533", "0522")

            btnSave.Enabled = btnSave.Enabled AndAlso canWriteSales
            Button1.Enabled = Button1.Enabled AndAlso canWriteSales
            btnAdjustments.Enabled = btnAdjustments.Enabled AndAlso canWriteSales
            btnPrint.Enabled = btnPrint.Enabled AndAlso canPrintSales
            btn_print_thermall.Enabled = btn_print_thermall.Enabled AndAlso canPrintSales

            lbl_receipt_voucher.Enabled =
                HasAnyPagePermission("260", "398")
        Catch ex As Exception
            AppErrorLogger.LogException("SALES_INVOICE.ApplySalesInvoiceActionPermissions", ex, Nothing)
            Code.MsgBox(UiText("Unable to refresh sales invoice permissions.", "تعذر تحديث صلاحيات فاتورة المبيعات."), Nothing, Nothing, vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the shared tax header list only when it is empty or missing, so reopening the form
    ''' does not reload it.
    ''' </summary>
    Private Sub EnsureTaxHeadersLoaded()
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
            End If
        Catch ex As Exception
            Code.MsgBox("Load tax headers failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the rate from the selected currency row, uses 1 when the rate is zero or negative, and
    ''' shows it with up to six decimals. For example, 3.750000 shows as "3.75". Any error, such as
    ''' a row without a "rate" column, falls back to "1".
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Try
            Dim selectedCurrency = TryCast(cmb_currency.SelectedItem, DataRowView)
            If selectedCurrency Is Nothing Then Exit Sub

            Dim rate As Decimal = ValueParse.ToDec(selectedCurrency("rate"), 1D)
            If rate <= 0D Then rate = 1D
            txt_rate.Text = rate.ToString("0.######")
            ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency)
        Catch
            txt_rate.Text = "1"
        End Try
    End Sub

    ''' <summary>
    ''' Copies the currency code and rate (the rate stored as Double) onto the current model, and
    ''' sets the grid's decimal places from `curr_digit`.
    ''' </summary>
    Private Sub ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency As DataRowView)
        ' Applies the selected currency code, rate and decimal setting
        ' to the document and its invoice lines.
        If selectedCurrency Is Nothing Then Exit Sub

        Dim curCode As String = ValueParse.ToStr(selectedCurrency("code"), Code.Default_Currency_Code)
        Dim rate As Decimal = ValueParse.ToDec(selectedCurrency("rate"), 1D)
        If rate <= 0D Then rate = 1D

        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = curCode
            DocumentMaster.currencyRate = Convert.ToDouble(rate)
        End If

        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.SetCurrency_Decimal(
                ValueParse.ToInt(selectedCurrency("curr_digit"), Code.Default_Currency_Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Returns the rate from the rate box. If the text does not parse or is not positive, the rate
    ''' is re-read from the selected currency, with 1 as the last fallback, so the result is always
    ''' above zero. For example, "abc" parses to 0 and is replaced by the combo rate.
    ''' </summary>
    Private Function GetCurrencyRateValue() As Decimal
        Dim rate As Decimal = ValueParse.ToDec(txt_rate.Text, 0D)
        If rate <= 0D Then
            SetCurrencyRateFromSelectedCurrency()
            rate = ValueParse.ToDec(txt_rate.Text, 1D)
        End If
        If rate <= 0D Then rate = 1D
        Return rate
    End Function

    ''' <summary>
    ''' Any failure while reading the grid's price-list combo falls back to the default price list
    ''' code.
    ''' </summary>
    Private Function GetSelectedPriceListCode() As String
        ' Reads the price list selected in the invoice lines grid.
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso
               UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso
               UsrDocumentTransactions2.cmbPriceList.ComboBox IsNot Nothing Then
                Return ValueParse.ToStr(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Code.Default_Price_List_code)
            End If
        Catch
        End Try

        Return Code.Default_Price_List_code
    End Function

    ''' <summary>
    ''' Credit-note mode means `doc_type` equals "CN" ignoring case; Nothing counts as not
    ''' credit-note.
    ''' </summary>
    Private Function IsCreditNoteMode() As Boolean
        Return String.Equals(ValueParse.ToStr(doc_type, ""), "CN", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Switches the header between the two modes. In credit-note mode the label says "From Doc."
    ''' and the source-invoice button is shown in column 2, which is 38 wide; otherwise that column
    ''' is 0 wide. The label language here follows `Selected_language` alone, not `IsArabicUi`.
    ''' </summary>
    Private Sub ApplyDocumentModeOptions()
        Try
            Dim isCrNote As Boolean = IsCreditNoteMode()

            If Label6 IsNot Nothing Then
                Label6.Text = If(isCrNote,
                                 If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "من فاتورة", "From Doc."),
                                 If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "مرجع آخر", "Other Ref."))
            End If

            If btn_find_invoice IsNot Nothing Then
                btn_find_invoice.Visible = isCrNote
                btn_find_invoice.Enabled = isCrNote
                btn_find_invoice.Cursor = Cursors.Hand
                btn_find_invoice.AccessibleName = If(isCrNote, "Find source sales invoice", "Find source document")
                btn_find_invoice.AccessibleDescription = "Select items from another sales invoice."
                ' The tag matches the copy mode that `FindCreditNoteSourceInvoice` passes to
                ' `ProcessCopyFrom`.
                btn_find_invoice.Tag = "AnyIN"
            End If

            If tlpDocumentHeader IsNot Nothing AndAlso tlpDocumentHeader.ColumnStyles.Count > 2 Then
                tlpDocumentHeader.ColumnStyles(2).Width = If(isCrNote, 38, 0)
            End If

            ApplyLocalizedFormText()
            ApplySalesInvoiceActionPermissions()
        Catch ex As Exception
            Code.MsgBox("ApplyDocumentModeOptions failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the grid control's copy-from process for sales invoices, only in credit-note mode.
    ''' When the control raises `Copy_Finished`, the handler at the end of this class fills the
    ''' source reference and the customer.
    ''' </summary>
    Private Sub FindCreditNoteSourceInvoice()
        Try
            If Not IsCreditNoteMode() OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub
            UsrDocumentTransactions2.ProcessCopyFrom("AnyIN")
        Catch ex As Exception
            Code.MsgBox("Find source invoice failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the grid totals first so that `TotalDiscount`, `TotalVat` and `NetAmount` are
    ''' current. It then gives the document its own copy of the adjustments and lets
    ''' `DocumentAdjustmentService` merge them into the document's totals. It is used both for the
    ''' shown model and for the model being saved.
    ''' </summary>
    Private Sub ApplyInvoiceTotals(doc As DocumentMasterModel)
        If doc Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub

        UsrDocumentTransactions2.RefreshTotal()
        doc.DocumentAdjustments = New List(Of DocumentAdjustment)(documentAdjustments)
        DocumentAdjustmentService.ApplySummaryToDocument(
            doc,
            UsrDocumentTransactions2.TotalDiscount,
            UsrDocumentTransactions2.TotalVat,
            UsrDocumentTransactions2.NetAmount)
    End Sub

    ''' <summary>
    ''' Opens the adjustments dialog for the current document, based on the grid's net amount after
    ''' a fresh total. Only an OK result replaces `documentAdjustments` and reapplies the totals; a
    ''' cancel leaves everything as it was.
    ''' </summary>
    Private Sub btnAdjustments_Click(sender As Object, e As EventArgs) Handles btnAdjustments.Click
        Try
            Using frm As New frm_document_adjustments()
                frm.DocSide = "SALES"
                frm.DocType = doc_type
                frm.DocRef = ValueParse.ToStr(txt_doc_ref.Text, "")
                frm.BranchCode = ValueParse.ToStr(If(DocumentMaster Is Nothing, Code.Branch_Code, DocumentMaster.branchCode), Code.Branch_Code)
                frm.CurrencyCode = ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
                frm.CurrencyRate = GetCurrencyRateValue()
                If UsrDocumentTransactions2 IsNot Nothing Then
                    UsrDocumentTransactions2.RefreshTotal()
                End If
                frm.AdjustmentBaseAmountLc =
        If(UsrDocumentTransactions2 Is Nothing, 0D, UsrDocumentTransactions2.NetAmount)
                ' The foreign-currency base is the local amount divided by the rate, rounded to 3
                ' decimals away from zero. For example, 115 at a rate of 3.75 is 30.666…, which
                ' becomes 30.667.
                frm.AdjustmentBaseAmountFc =
        If(frm.CurrencyRate <= 0D,
           frm.AdjustmentBaseAmountLc,
           Decimal.Round(frm.AdjustmentBaseAmountLc / frm.CurrencyRate, 3, MidpointRounding.AwayFromZero))
                ' Posted documents, and forms whose Save button is disabled (including by
                ' permissions), open the dialog read-only.
                frm.ReadOnlyMode = (DocumentMaster IsNot Nothing AndAlso
                                    String.Equals(DocumentMaster.status, "P", StringComparison.OrdinalIgnoreCase)) OrElse
                                   Not btnSave.Enabled
                frm.Adjustments =
                    New List(Of DocumentAdjustment)(documentAdjustments)

                ' A Nothing list returned from the dialog becomes an empty list, so
                ' `documentAdjustments` is never Nothing after OK.
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    documentAdjustments =
                        If(frm.Adjustments, New List(Of DocumentAdjustment)())
                    If DocumentMaster IsNot Nothing Then
                        DocumentMaster.DocumentAdjustments = documentAdjustments
                    End If
                    ApplyInvoiceTotals(DocumentMaster)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Adjustments failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The grid can ask for the adjustments dialog; the request is forwarded only when the button
    ''' is enabled, so the same permission and posted-state rules apply.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_DocumentAdjustmentsRequested(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.DocumentAdjustmentsRequested
        If btnAdjustments IsNot Nothing AndAlso btnAdjustments.Enabled Then
            btnAdjustments.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' The document has lines only if at least one item is non-null with a non-blank item code;
    ''' empty placeholder rows in the grid do not count.
    ''' </summary>
    Private Function HasInvoiceLines() As Boolean
        Return UsrDocumentTransactions2 IsNot Nothing AndAlso
               UsrDocumentTransactions2.DocumentMaster IsNot Nothing AndAlso
               UsrDocumentTransactions2.DocumentMaster.items IsNot Nothing AndAlso
               UsrDocumentTransactions2.DocumentMaster.items.Any(Function(it) it IsNot Nothing AndAlso
                                                                             Not String.IsNullOrWhiteSpace(it.ItemCode))
    End Function

    ''' <summary>
    ''' Fills the payment combo with all cash and bank accounts and adds a "Credit Sales" row whose
    ''' code and `acc_ref` are both "0". Because the value member is `acc_ref`, choosing credit
    ''' makes `SelectedValue` "0". `Check_Input`, the credit-limit check and the UNEDIFACT choice in
    ''' `btnSave_Click` all test for that value.
    ''' </summary>
    Private Sub Load_payments()
        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then Exit Sub

            Try
                Dim dt As New DataTable()

                Using cmd As New SqlCommand("
                SELECT 
                    cash_ref AS code,
                    cash_name AS name,
                    acc_ref,
                    N'Cash' AS acc_class,
                    UNEDIFACT
                FROM acc_cash_master

                UNION ALL

                SELECT 
                    bank_ref AS code,
                    bank_name AS name,
                    acc_ref,
                    ISNULL(acc_class, 'Cheques') AS acc_class,
                    UNEDIFACT
                FROM acc_bank_master
            ", con)

                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using

                ' -----------------------------
                ' ADD Credit Sales Manually
                ' -----------------------------
                Dim newRow = dt.NewRow()
                ' The added credit row leaves UNEDIFACT as DBNull; `btnSave_Click` uses a fixed
                ' code for credit instead of reading this column.
                newRow("code") = "0"
                newRow("name") = "Credit Sales بيع اجل"
                newRow("acc_ref") = "0"
                newRow("acc_class") = "Credit"
                dt.Rows.Add(newRow)
                ' Marks the added row unchanged so it looks like a loaded row in the bound table.
                dt.AcceptChanges()

                ' -----------------------------
                ' BIND TO COMBOBOX
                ' -----------------------------
                With cmb_payment
                    .DataSource = dt
                    .DisplayMember = "name"
                    .ValueMember = "acc_ref"
                    .SelectedIndex = -1
                End With

            Catch ex As Exception
                Code.MsgBox("Load_payments failed: " & ex.Message, Nothing, Nothing, vbCritical)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Fills the currency combo with active currencies only. The scale of the rate's decimal is
    ''' built from `Default_Currency_Decimal`; for example, 3 gives decimal(18,3).
    ''' </summary>
    Private Sub Load_Currency()
        Try
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub

                ' Load only active currencies.
                Using cmd As New SqlCommand("
SELECT 
    code,
    name,
    CONVERT(decimal(18," & Code.Default_Currency_Decimal & "), rate) AS rate,
    acc_ref,
    curr_digit
FROM Curr_Master
WHERE ISNULL(active,0)=1
", con)

                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        Dim data As New DataTable()
                        da.Fill(data)

                        cmb_currency.DataSource = data
                        cmb_currency.ValueMember = "code"
                        cmb_currency.DisplayMember = "name"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Currency failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Setup order matters: captions, grid style and mode come first, then the system flags, the
    ''' default dates, the payment and currency lists, the tax headers and the default currency. The
    ''' steps after the Try then clear the form and load any queued source invoice.
    ''' </summary>
    Private Sub frm_credit_note_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        Try
            ApplyLocalizedFormText()
            ConfigureInvoiceGridStyle()
            ApplyDocumentModeOptions()

            ' Each flag is True only when the parameter reads "Yes", ignoring case; a missing
            ' parameter falls back to "No" and gives False.
            check_stock_before_sales = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("block_sales_no_stock"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)
            block_sale_less_tag_price = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("block_sale_less_tag_price"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)
            Effect_Stock = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("sales_invoice_minus_Stock"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)


            Dim docDate As String = Format(Date.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = docDate
            txt_due_date.Text = docDate
            txt_lpo_date.Text = docDate

            Load_payments()

            Load_Currency()
            EnsureTaxHeadersLoaded()
            ApplySalesInvoiceActionPermissions()

            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
                SetCurrencyRateFromSelectedCurrency()
            End If
        Catch ex As Exception
            Code.MsgBox("purchase_invoice_Load failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
        ' Set outside the Try, so the form still clears and responds to input even if part of the
        ' setup failed.
        Loaded = True

        ' `ClearForm` can only do its work now that `Loaded` is True; this is where the first
        ' blank model is created.
        ClearForm()
        ApplyDocumentModeOptions()
        ApplySalesInvoiceActionPermissions()
        ' Runs last so that a source invoice requested before the form opened is copied into a
        ' fully set-up form.
        LoadPendingSourceInvoiceIfAny()
    End Sub

    ''' <summary>
    ''' Turns off alternating row colours and the read-only column background in the lines grid.
    ''' </summary>
    Private Sub ConfigureInvoiceGridStyle()
        ' Keeps grid formatting aligned with the sales invoice UI.
        If UsrDocumentTransactions2 Is Nothing Then Exit Sub

        UsrDocumentTransactions2.UseAlternatingRowStyle = False
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = False
    End Sub

    ''' <summary>
    ''' Fills a report form's reference and date range with the current document and prints only
    ''' when a reference exists. Credit-note mode uses the credit-note report and any other mode
    ''' uses the sales invoice report. The document date text is converted with `CDate` for both
    ''' range bounds.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If IsCreditNoteMode() Then
            Dim f As New frm_creditNote_reports
            f.doc_type = doc_type
            f.txtDocRefFrom.Text = txt_doc_ref.Text
            f.txtDocRefTo.Text = txt_doc_ref.Text
            f.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            f.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            f.Usr_document_status1.chk_all.Checked = True

            If txt_doc_ref.Text <> "" Then f.btnPrint_Click(Me, New EventArgs)


        Else

            Dim f As New frmSalesInvoice_Report
            f.doc_type = doc_type
            f.txtDocRefFrom.Text = txt_doc_ref.Text
            f.txtDocRefTo.Text = txt_doc_ref.Text
            f.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            f.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            f.Usr_document_status1.chk_all.Checked = True

            If txt_doc_ref.Text <> "" Then f.btnPrint_Click(Me, New EventArgs)

        End If
    End Sub

    ''' <summary>
    ''' Chooses how to print after a save based on the status. For "O" and "P", each with its own
    ''' parameter, an exact "Yes" prints straight away; otherwise the print prompt asks and Yes
    ''' prints without auto-print. Any other status prints nothing.
    ''' </summary>
    Public Sub Print_Invoice(ByVal st As String)
        Dim Printingframe As New Print_Msg
        Dim autoprint As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_sales"), "No")
        Dim Autoopenprint As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_open_sales_invoice"), "No")
        Select Case st
            Case "O"
                If Autoopenprint = "Yes" Then
                    PrintInvoice(True)
                Else
                    If Printingframe.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
            Case "P"
                If autoprint = "Yes" Then
                    PrintInvoice(True)
                Else
                    If Printingframe.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Prints the current reference with empty date bounds, so only the reference range limits the
    ''' report; `AutoPrint` is passed through to the report form.
    ''' </summary>
    Public Sub PrintInvoice(ByVal AutoPrint As Boolean)
        If IsCreditNoteMode() Then
            Dim f As New frm_creditNote_reports
            f.doc_type = doc_type
            f.AutoPrint = AutoPrint
            f.txtDocRefFrom.Text = txt_doc_ref.Text
            f.txtDocRefTo.Text = txt_doc_ref.Text
            f.MaskedTextBox1.Text = ""
            f.MaskedTextBox2.Text = ""
            f.Usr_document_status1.chk_all.Checked = True
            f.btnPrint_Click(Me, New EventArgs)
        Else
            Dim f As New frmSalesInvoice_Report
            f.doc_type = doc_type
            f.AutoPrint = AutoPrint
            f.txtDocRefFrom.Text = txt_doc_ref.Text
            f.txtDocRefTo.Text = txt_doc_ref.Text
            f.MaskedTextBox1.Text = ""
            f.MaskedTextBox2.Text = ""
            f.Usr_document_status1.chk_all.Checked = True
            f.btnPrint_Click(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' The save sequence is: require a source invoice in credit-note mode, default the currency,
    ''' run `Check_Input`, ask the Post dialog for a status, check the credit limit, validate
    ''' batches, build and total a fresh model, save it, then reload, print and submit.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' A credit note without a source invoice is not saved; the source finder opens
            ' instead.
            If IsCreditNoteMode() AndAlso String.IsNullOrWhiteSpace(txtOtherRef.Text) Then
                Code.MsgBox("Please, choose an invoice!", Nothing, Nothing, vbExclamation)
                FindCreditNoteSourceInvoice()
                Exit Sub
            End If

            If IsNothing(cmb_currency.SelectedValue) Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If

            If Not Check_Input() Then Exit Sub

            Dim status As String
            ' The Post dialog decides the status saved on the document; cancelling it abandons the
            ' save.
            Dim pst As Post = New Post(doc_type)
            If pst.ShowDialog() = Windows.Forms.DialogResult.OK Then
                status = pst.status
            Else
                Exit Sub
            End If

            '----------------------------------------
            '---Check on Customer Balance and Limit--
            '----------------------------------------
            If cmb_payment.SelectedValue = "0" Then
                ' The credit limit is checked only for credit sales ("0"), for customers flagged
                ' `limitation_block`, and only when posting. Both the grid total and the
                ' adjustment impact are negated to get the effect on the balance. For example, a
                ' net amount of -50 gives +50, and a balance of 980 against a limit of 1000
                ' becomes 1030, which blocks the save. A net amount of 100 gives -100 and never
                ' blocks.
                Dim drr = Code.Get_Customer_Info(txt_cust_code.Text)
                If Not drr Is Nothing Then
                    Dim limitCheck = ValueParse.ToBool(drr("limitation_block"), False)
                    If limitCheck Then
                        Dim custLimit = ValueParse.ToDec(drr("crlimit"), 0D)
                        Dim currentBalance = ValueParse.ToDec(drr("balance"), 0D)
                        Dim documentAdjustmentSummary =
                            DocumentAdjustmentService.CalculateSummary(documentAdjustments)
                        Dim netDueImpactLc =
                            -(UsrDocumentTransactions2.NetAmount +
                            documentAdjustmentSummary.NetDueImpactLc)
                        If status = "P" Then
                            If netDueImpactLc > 0 AndAlso currentBalance + netDueImpactLc > custLimit Then
                                Code.MsgBox("Credit limit exceeded. Cannot save credit note.", Nothing, Nothing, MsgBoxStyle.Critical)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
            '----------------------------------------
            '---Preparing DocumentMasterModel Object
            '----------------------------------------
            Dim trnsc As IEnumerable(Of BillTransaction) = Nothing
            ' Batch and expiry checks run on the grid's lines; a failure shows the validator's
            ' message and stops the save.
            If Not UsrDocumentTransactions2.DocumentMaster Is Nothing Then trnsc = UsrDocumentTransactions2.DocumentMaster.items
            Dim batchValidation = BatchExpiryDocumentValidator.ValidateTransactions(trnsc, False, Nothing, Nothing)
            If Not batchValidation.Success Then
                Code.MsgBox(batchValidation.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The customer is rebuilt from the text boxes, with only the address currently
            ' selected in the combo.
            Dim custMst As CustomerMaster = New CustomerMaster()
            With custMst
                .Name = txt_cust_name.Text
                .CustomerCode = txt_cust_code.Text
                .Mobile = txt_mobile.Text
                Dim selectedAddress = GetSelectedAddress()
                If selectedAddress IsNot Nothing Then .Addresses.Add(selectedAddress)
            End With

            ' A fresh model is built from the controls rather than saving `DocumentMaster`. Branch
            ' and location still come from `DocumentMaster`, which `ClearForm` or
            ' `LoadSalesInvoice` always set beforehand.
            Dim md As DocumentMasterModel = New DocumentMasterModel()
            With md
                .docRef = txt_doc_ref.Text
                .docType = doc_type
                ' These conversions rely on `Check_Input`, which has already confirmed that all
                ' three date boxes parse.
                .docDate = CDate(txt_doc_date.Text)
                .dueDate = CDate(txt_due_date.Text)
                .lpoDate = CDate(txt_lpo_date.Text)
                .entityMaster = custMst
                .currencyCode = cmb_currency.SelectedValue
                .currencyRate = GetCurrencyRateValue()
                .branchCode = mycon.IsNull(DocumentMaster.branchCode, Code.Branch_Code)
                .userID = Code.usr_id
                .status = status
                .PaymentAccRef = cmb_payment.SelectedValue
                .Remarks = txt_rmarks.Text
                .items = UsrDocumentTransactions2.DocumentMaster.items
                .DocumentAdjustments =
                    New List(Of DocumentAdjustment)(documentAdjustments)
                .InvCode = ValueParse.ToStr(DocumentMaster.InvCode, Code.Default_Location_Code)
                .otherRef = txtOtherRef.Text.Trim()
                .PriceListCode = GetSelectedPriceListCode()
            End With

            ' Totals and adjustments are applied to the model being saved, not to
            ' `DocumentMaster`.
            ApplyInvoiceTotals(md)

            'if credit
            If cmb_payment.SelectedValue = "0" Then
                ' Credit sales get the fixed code "97" because the added credit row has no
                ' UNEDIFACT value; other methods take it from the selected payment row.
                md.UNEDIFACT = "97"
            Else
                md.UNEDIFACT = cmb_payment.SelectedItem("UNEDIFACT")
            End If

            Dim res As Boolean = SalesInvoiceRepository.Save(md, True)

            ' After a successful save, whatever reference `Save` left on the model is shown. The
            ' document is printed by status and reloaded from the database, which also disables
            ' Save when it was posted. Customer balances and details are refreshed, and a posted
            ' document is sent for submission.
            If res Then
                txt_doc_ref.Text = md.docRef
                Print_Invoice(status)
                LoadSalesInvoice(txt_doc_ref.Text)
                Code.update_all_customer_balance()
                Get_Customer_Info(txt_cust_code.Text, True)
                StartPostedDocumentZatcaSubmit(md, status)
            Else
                Code.MsgBox("Failed to save credit note", Nothing, Nothing, vbCritical)
            End If

        Catch ex As Exception
            Code.MsgBox("btnsave failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Starts submitting a posted document only when the status is "P" (trimmed, ignoring case) and
    ''' the reference is known. It places or reuses a status badge on `ToolStrip1`, then starts the
    ''' interactive submit. A failure only warns, because the document is already saved.
    ''' </summary>
    Private Sub StartPostedDocumentZatcaSubmit(ByVal doc As DocumentMasterModel, ByVal docStatus As String)
        Try
            If Not String.Equals(If(docStatus, "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Exit Sub
            If doc Is Nothing OrElse String.IsNullOrWhiteSpace(doc.docRef) Then Exit Sub

            Dim branchCode As String = mycon.IsNull(doc.branchCode, Code.Branch_Code)
            creditNoteZatcaStatusBadge = MaxPlusZatcaManagementLauncher.CreateToolStripSubmitStatusBadge(Me, ToolStrip1, "Credit Note", doc.docRef, branchCode, creditNoteZatcaStatusBadge)

            MaxPlusZatcaManagementLauncher.StartInteractiveSubmit(Me, "Credit Note", doc.docRef, branchCode, Nothing, Nothing, Nothing, creditNoteZatcaStatusBadge)
        Catch ex As Exception
            Code.MsgBox("Credit note posted, but ZATCA submit could not start: " & ex.Message, Nothing, Nothing, vbExclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when a customer with this code has a non-null name, and stores that name in
    ''' `Code.supp_name`, which `txt_cust_code_Validated` then copies into the name box. A blank
    ''' code returns False without a query.
    ''' </summary>
    Public Function checkcus(ByVal Ent_Val As String) As Boolean
        Dim portName As String = "checkcus"
        Try
            If String.IsNullOrWhiteSpace(Ent_Val) Then Return False

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then
                    Return False
                End If

                Dim sqlcommnd As String = "SELECT TOP 1 name FROM cust_master WHERE code=@code"

                Using cmd As New SqlCommand(sqlcommnd, con)
                    cmd.CommandTimeout = 0 ' بدون Timeout

                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Ent_Val.Trim()

                    Dim result As Object = cmd.ExecuteScalar()

                    If result Is Nothing OrElse result Is DBNull.Value Then
                        Return False
                    Else
                        ' Name found, keep it and proceed
                        Code.supp_name = Convert.ToString(result)
                        Return True
                    End If
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox(portName & " " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' When the user leaves the code box: an unknown code clears the code and name and puts focus
    ''' back; a known code fills the name and reloads the customer's details.
    ''' </summary>
    Private Sub txt_cust_code_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        Dim portName As String = "txt_cust_code_Validated"

        Try
            If Loaded = False Then Exit Sub

            Dim custCode As String = txt_cust_code.Text.Trim()
            If custCode = "" Then Exit Sub

            If Not checkcus(custCode) Then
                Code.MsgBox("Wrong Customer Number", Nothing, Nothing, vbCritical)
                txt_cust_code.Clear()
                txt_cust_code.Focus()
                txt_cust_name.Clear()
            Else
                txt_cust_name.Text = Code.supp_name
                Get_Customer_Info(custCode, True)
            End If

        Catch ex As Exception
            Code.MsgBox(portName & " " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Address to preselect when the customer's addresses are bound. It is set from the first
    ''' address of a loaded document and cleared by `ClearForm`.
    ''' </summary>
    Public Property selectedAddressCode As String = Nothing

    ''' <summary>
    ''' True when any `cust_master` row has this code; `ExecuteScalar` returns Nothing when there
    ''' are no rows. A blank code returns False. `Check_Input` uses this before saving.
    ''' </summary>
    Private Function ValidateCustomerCode(ByVal customerCode As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(customerCode) Then Return False


            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Using cmd As New SqlCommand("SELECT 1 FROM cust_master WITH (NOLOCK) WHERE code = @code", con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = customerCode

                    Dim exists = cmd.ExecuteScalar()
                    Return exists IsNot Nothing
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("ValidateCustomerCode failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a customer with two statements: the customer row with its account balance, and its
    ''' addresses with a built display line. The address combo and the code box Tag are reset first,
    ''' so a failed lookup leaves both empty. With `refill` True, the mobile, name and the grid's
    ''' price list are overwritten from the customer row.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, Optional refill As Boolean = False) As Boolean
        Try
            ' Reset address and customer tag
            cmb_address.DataSource = Nothing
            txt_cust_code.Tag = Nothing

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Dim sql As String =
                "SELECT c.*,
        (SELECT balance FROM acc_master WITH (NOLOCK)
         WHERE acc_master.acc_ref = c.acc_ref) AS balance
 FROM cust_master c WITH (NOLOCK)
 WHERE c.code = @code;

 SELECT a.*,
        UPPER(
            ISNULL(a.address_name,'') + ' ' +
            CASE 
              WHEN ISNUMERIC(a.city) = 1 THEN 
                 (SELECT cityEnName FROM sysCityMaster WHERE cityID = CAST(a.city AS INT))
              ELSE ISNULL(a.city,'')
            END +
            ' - Block ' + ISNULL(a.block,'') +
            ' - Road ' + ISNULL(a.road,'') +
            ' - Building ' + ISNULL(a.building,'')
        ) AS full_address2
 FROM cust_address_master a WITH (NOLOCK)
 WHERE a.cust_code = @code AND a.address_code IS NOT NULL;"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = codee

                    Dim ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using

                    ' An unknown code returns False, leaving the Tag empty and no addresses
                    ' listed.
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False

                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    ' The customer row is kept in the code box Tag; the customer report link reads
                    ' `acc_ref` from it.
                    txt_cust_code.Tag = dr

                    ' Refill customer info if needed
                    If refill Then
                        txt_mobile.Text = mycon.IsNull(dr("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                        UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue =
                        mycon.IsNull(dr("price_list"), Code.Default_Price_List_code)
                    End If

                    ' Load addresses
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        Dim addressList As New List(Of CustomerMaster.CustomerAddress)

                        For Each addrRow As DataRow In ds.Tables(1).Rows
                            Dim addr As New CustomerMaster.CustomerAddress() With {
                            .CustomerCode = codee,
                            .AddressCode = mycon.IsNull(addrRow("address_code"), ""),
                            .AddressName = mycon.IsNull(addrRow("address_name"), ""),
                            .City = mycon.IsNull(addrRow("city"), ""),
                            .Block = mycon.IsNull(addrRow("block"), ""),
                            .Road = mycon.IsNull(addrRow("road"), ""),
                            .Building = mycon.IsNull(addrRow("building"), ""),
                            .Flat = mycon.IsNull(addrRow("flat"), ""),
                            .Floor = mycon.IsNull(addrRow("floor"), ""),
                            .Note = mycon.IsNull(addrRow("note"), ""),
                            .CountryCode = mycon.IsNull(addrRow("CountryCode"), ""),
                            .FullAddress = mycon.IsNull(addrRow("full_address2"), ""),
                            .GoogleMapAddress = mycon.IsNull(addrRow("google_map_address"), "")
                        }
                            addressList.Add(addr)
                        Next

                        ' The combo lists the address objects themselves, so `GetSelectedAddress`
                        ' can cast the selected item back to a `CustomerAddress`.
                        cmb_address.DataSource = addressList
                        cmb_address.DisplayMember = "FullAddress"
                        cmb_address.ValueMember = "AddressCode"

                        If selectedAddressCode IsNot Nothing Then
                            cmb_address.SelectedValue = selectedAddressCode
                        End If
                    End If

                    Return True
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Get_Customer_Info failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives Nothing when no address is selected or the combo is unbound.
    ''' </summary>
    Private Function GetSelectedAddress() As CustomerMaster.CustomerAddress
        Return TryCast(cmb_address.SelectedItem, CustomerMaster.CustomerAddress)
    End Function


    ''' <summary>
    ''' Runs on every change to the code text once the form is loaded. It clears the name and
    ''' mobile, resets the currency and rate to the default, and for a non-blank code reloads the
    ''' customer and enables the edit link.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        If Loaded = False Then Exit Sub

        Try
            Dim custCode As String = txt_cust_code.Text.Trim()

            txt_cust_name.Clear()
            txt_mobile.Clear()

            cmb_currency.SelectedValue = Code.Default_Currency_Code
            SetCurrencyRateFromSelectedCurrency()

            If custCode.Length > 0 Then
                Get_Customer_Info(custCode, True)
                lbl_edit_customer.Enabled = True
            Else
                lbl_edit_customer.Enabled = False
            End If

        Catch ex As Exception
            Code.MsgBox("Customer code change failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the rate whenever the currency changes, but not while the form is still
    ''' loading.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Loaded = False Then Exit Sub
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Opens the customer picker. On OK the code and name are filled, and setting the code also
    ''' starts the text-change lookup. `Get_Customer_Info` then runs again with whatever code is in
    ''' the box, whether or not the picker returned OK.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        Dim open As Cus_List_Help = New Cus_List_Help
        open.Backoffice_mode = True
        open.BringToFront()

        If open.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(open.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(open.Selected_Customer.Cells("name").Value, "")
        End If

        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Pressing Space in the code box opens the same picker as double-clicking it.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_cust_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space

                Dim open As Cus_List_Help = New Cus_List_Help
                open.Backoffice_mode = True
                open.BringToFront()

                If open.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txt_cust_code.Text = open.Selected_Customer.Cells("code").Value
                    txt_cust_name.Text = open.Selected_Customer.Cells("name").Value
                End If
                Get_Customer_Info(txt_cust_code.Text, True)
        End Select
    End Sub


    ''' <summary>
    ''' Checks the input in order: payment chosen, no cash customer on credit, customer exists, the
    ''' three dates parse, due date not before the document date, at least one line. The first
    ''' failure shows a message, focuses the control and returns False. For example, a due date of
    ''' the 9th against a document date of the 10th is rejected, while the LPO date only has to
    ''' parse.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            '---------------------------------------------
            '---Check on payment mode not to be null ----
            '---------------------------------------------
            If cmb_payment.SelectedValue Is Nothing OrElse IsDBNull(cmb_payment.SelectedValue) Then
                Code.MsgBox("Please choose payment method!", Nothing, Nothing, MsgBoxStyle.Critical)
                cmb_payment.Focus()
                Return False
            End If

            '-------------------------------------------
            '---Check on Customer not to be cash customer
            '-------------------------------------------
            Dim paymentStr As String = cmb_payment.SelectedValue.ToString()

            If paymentStr = "0" Then
                ' Compares the trimmed code with the `CASH_CUS` parameter.
                If txt_cust_code.Text.Trim() = Code.get_system_parameter_value("CASH_CUS") Then
                    Code.MsgBox("Cannot continue credit invoice with cash customer!", Nothing, Nothing, MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            '----------------------------------------
            '---Check on Customer Code 
            '----------------------------------------
            If Not ValidateCustomerCode(txt_cust_code.Text) Then
                Code.MsgBox("Invalid customer code.", Nothing, Nothing, vbCritical)
                txt_cust_code.Focus()
                Return False
            End If

            '----------------------------------------
            '---Check on document Date
            '----------------------------------------
            Dim docDate As Date
            If Not Date.TryParse(txt_doc_date.Text, docDate) Then
                Code.MsgBox("Invalid document date.", Nothing, Nothing, vbCritical)
                txt_doc_date.Focus()
                Return False
            End If

            Dim dueDate As Date
            If Not Date.TryParse(txt_due_date.Text, dueDate) Then
                Code.MsgBox("Invalid due date.", Nothing, Nothing, vbCritical)
                txt_due_date.Focus()
                Return False
            End If
            Dim lpoDate As Date
            If Not Date.TryParse(txt_lpo_date.Text, lpoDate) Then
                Code.MsgBox("Invalid LPO date.", Nothing, Nothing, vbCritical)
                txt_lpo_date.Focus()
                Return False
            End If
            If dueDate < docDate Then
                Code.MsgBox("Due date cannot be earlier than document date.", Nothing, Nothing, vbCritical)
                txt_due_date.Focus()
                Return False
            End If

            '----------------------------------------
            '---Check document details
            '----------------------------------------
            If Not HasInvoiceLines() Then
                Code.MsgBox("Please add at least one invoice item.", Nothing, Nothing, vbCritical)
                UsrDocumentTransactions2.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            Code.MsgBox("Check_Input failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function


#Region "Links"
    ''' <summary>
    ''' Opens the receipt voucher form and then puts the current customer code into it.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = txt_cust_code.Text

    End Sub

    ''' <summary>
    ''' Opens the account summary for the current customer. The account reference comes from the
    ''' customer row stored in the Tag by `Get_Customer_Info`, and stays blank when no lookup has
    ''' succeeded.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim ck As New frm_account_journal_summary_report
            ck.txt_code.Text = txt_cust_code.Text
            ck.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then
                ck.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If
            ck.Show()
            ck.Load_report(ck.txt_acc_ref.Text)
        Catch ex As Exception
            Code.MsgBox("Customer report failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer form modally to add a customer, and adopts the new code if one was
    ''' entered.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked

        Dim li_cust As New Cust
        li_cust.Load_From_Another = True
        li_cust.Load_From_Another_Clear = True
        li_cust.ShowDialog()
        If li_cust.txt_code.Text <> "" Then
            txt_cust_code.Text = li_cust.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' Opens the customer form non-modally to edit the current customer, except for the cash
    ''' customer. The customer's data is loaded when the form is shown, and the details here are
    ''' reloaded when that form closes.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim li_cust As New Cust
            li_cust.Load_From_Another = True
            li_cust.txt_code.Text = txt_cust_code.Text
            AddHandler li_cust.FormClosed, Sub() Get_Customer_Info(txt_cust_code.Text, True)
            AddHandler li_cust.Shown, Sub()
                                          li_cust.Load_Customer_Data(txt_cust_code.Text)
                                      End Sub
            li_cust.Show()

        Else
            Code.MsgBox("can not edit cash customer information!", MsgBoxStyle.Critical, "Error")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Loads a document chosen in the find dialog, filtered by `doc_type`, using the "Doc Ref" cell
    ''' of the selected row. With `Re_Open` set, the loaded document is then deleted through the
    ''' repository. The form keeps the loaded values and Save is turned back on, even for a posted
    ''' document, so the document can be edited and saved again.
    ''' </summary>
    Private Sub btnFindDocument_Click(sender As Object, e As EventArgs) Handles btnFindDocument.Click
        Try
            Using frm As New frm_find_document

                frm.doc_type = doc_type
                Dim dr As DialogResult = frm.ShowDialog()

                If dr = DialogResult.OK Then
                    If frm.DataGridView1 Is Nothing Then Exit Sub

                    If frm.DataGridView1.SelectedRows.Count = 0 Then Exit Sub

                    If Not frm.DataGridView1.Columns.Contains("Doc Ref") Then Exit Sub
                    Dim docRef As String = mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value, "").ToString()

                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub

                    ClearForm()
                    LoadSalesInvoice(docRef)

                    If frm.Re_Open Then

                        If Not IsNothing(DocumentMaster) Then
                            Using con As SqlConnection = Code.GetConnection(60)
                                If con Is Nothing Then Exit Sub
                                Dim result As SaveDocumentResult =
                                    DocumentDeleteRepository.Delete(con, DocumentMaster, Code.usr_id, Code.Business_type, False)
                                If Not result.Result Then
                                    Code.MsgBox(result.Message, Nothing, Nothing, vbCritical)
                                End If
                                btnSave.Enabled = True
                                ApplySalesInvoiceActionPermissions()
                            End Using
                        End If
                    End If
                End If

            End Using

        Catch ex As Exception
            Code.MsgBox("Button9_Click failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Thermal printing goes through `Code.PrintInvoice` with just the current reference.
    ''' </summary>
    Private Sub btn_print_thermall_Click(sender As Object, e As EventArgs) Handles btn_print_thermall.Click
        Code.PrintInvoice(txt_doc_ref.Text)
    End Sub

    ''' <summary>
    ''' The header's source-invoice button runs the same finder that a save without a source opens.
    ''' </summary>
    Private Sub btn_find_invoice_Click(sender As Object, e As EventArgs) Handles btn_find_invoice.Click
        FindCreditNoteSourceInvoice()
    End Sub

    ''' <summary>
    ''' Runs when the grid finishes copying lines. In credit-note mode it takes the source invoice
    ''' number from the first copied row's `doc_ref`. If no customer is entered yet, it adopts that
    ''' row's `cust_code` and loads the customer's details. Errors go to the event log instead of a
    ''' message box.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If IsCreditNoteMode() Then
                If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub

                If From_Doc.Columns.Contains("doc_ref") Then
                    Dim srcInvNo As String = Convert.ToString(From_Doc.Rows(0)("doc_ref")).Trim()
                    If Not String.IsNullOrWhiteSpace(srcInvNo) Then
                        txtOtherRef.Text = srcInvNo
                    End If
                End If
            End If

            ' A customer already entered is kept; only an empty code box is filled from the source
            ' document.
            If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
                If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub
                If Not From_Doc.Columns.Contains("cust_code") Then Exit Sub

                Dim custCode As String = Convert.ToString(From_Doc.Rows(0)("cust_code")).Trim()
                If String.IsNullOrWhiteSpace(custCode) Then Exit Sub

                txt_cust_code.Text = custCode
                Get_Customer_Info(custCode, True)
            End If
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("UsrDocumentTransactions2_Copy_Finished failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    Private Sub UsrDocumentTransactions2_Load(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.Load

    End Sub
End Class
