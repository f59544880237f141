' Loads and saves purchase orders held in three SQL Server tables: a header in PO_PO_HEADER, lines
' in PO_PO_DETAIL and named terms in sc_doc_terms, all keyed by document reference and the fixed
' type PO. Load runs three reads on one connection and returns Nothing when no header exists.
' Otherwise it maps the rows into a LanriDex document model, and a result object carries the terms
' and the freight texts. Save works inside one SQL transaction: it generates a reference when none
' is given, inserts or updates the header, replaces all lines and terms by delete-then-insert,
' writes a user log entry and commits. Each database step tags a failing exception with its step
' name, SQL text and parameter values, and both entry points turn failures in their main Try into
' a logged report and a message box.
Imports System.Data.SqlClient
Imports System.Text
Imports LanriDex

''' <summary>
''' A container of Shared members only. The private constructor below means it is never
''' instantiated, and the nested classes are its input and output shapes.
''' </summary>
Public NotInheritable Class PurchaseOrderRepository

    Private Const DefaultDocType As String = "PO"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns Nothing in three cases: a blank docRef, no header row, or any exception, which is
    ''' first logged and shown. Otherwise it reads the header, then the lines, then the terms over
    ''' one connection. The header and line queries do not filter on branch; branchCode only affects
    ''' which terms are read.
    ''' </summary>
    Public Shared Function Load(ByVal docRef As String, Optional ByVal branchCode As String = Nothing) As PurchaseOrderLoadResult

        If String.IsNullOrWhiteSpace(docRef) Then
            ' A blank or whitespace reference returns at once, without touching the database or
            ' showing any error.
            Return Nothing
        End If

        ' Trimmed so surrounding spaces do not break the @DOC_REF match; the same trimmed value is
        ' what ShowLoadError reports.
        Dim cleanDocRef As String = docRef.Trim()
        ' Starting branch: the argument, with Code.Branch_Code as the ValueParse fallback. It is
        ' replaced below from the header when the argument was blank.
        Dim cleanBranch As String = LanriDex.ValueParse.ToStr(branchCode, Code.Branch_Code)
        ' The three tables are declared outside the Using so they outlive the connection and are
        ' mapped after it has been disposed.
        Dim headerRows As New DataTable()
        Dim detailRows As New DataTable()
        Dim termRows As New DataTable()

        Try
            Using connection As SqlConnection = Code.GetConnection(60)
                Using command As SqlCommand = connection.CreateCommand()
                    ' A CommandTimeout of 0 makes ADO.NET wait without limit, so a slow read
                    ' blocks instead of timing out. The adapter's SelectCommand is this same
                    ' command object.
                    command.CommandTimeout = 0
                    command.CommandType = CommandType.Text
                    ' The supplier view is LEFT joined, so a header whose SUPP_CODE has no match
                    ' still loads with NULL supplier_* columns, and ColumnValue then returns its
                    ' fallbacks for them.
                    command.CommandText = "SELECT h.*, s.acc_ref AS supplier_acc_ref, s.curr AS supplier_curr, s.address AS supplier_address" & vbLf &
                                          "FROM [dbo].[PO_PO_HEADER] AS h" & vbLf &
                                          "LEFT OUTER JOIN dbo.vw_supplier_party AS s ON s.code = h.SUPP_CODE" & vbLf &
                                          "WHERE h.DOC_REF = @DOC_REF AND h.DOC_TYPE = @DOC_TYPE;"
                    ' Typed, sized parameters keep the reference out of the SQL text itself.
                    command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = cleanDocRef
                    command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
                    Try
                        Using adapter As New SqlDataAdapter(command)
                            adapter.SelectCommand.CommandTimeout = 0
                            adapter.Fill(headerRows)
                        End Using
                    Catch ex As Exception
                        ' Records the step, SQL and parameters on the exception, then rethrows
                        ' with Throw so the original stack trace survives; the outer Catch at the
                        ' end of Load reports it.
                        AttachCommandContext(ex, "Load Purchase Order header", command)
                        Throw
                    End Try
                End Using

                ' No header means no such order. Returning inside the Using still disposes the
                ' connection, and no error is shown.
                If headerRows.Rows.Count = 0 Then
                    Return Nothing
                End If
                ' This tests the raw argument, not cleanBranch, because cleanBranch already holds
                ' a fallback. A blank argument takes the header's branch_code, and when that
                ' column is NULL or absent ColumnValue hands back the current cleanBranch.
                If String.IsNullOrWhiteSpace(branchCode) Then
                    cleanBranch = LanriDex.ValueParse.ToStr(ColumnValue(headerRows.Rows(0), "branch_code", cleanBranch), cleanBranch)
                End If

                Using command As SqlCommand = connection.CreateCommand()
                    command.CommandTimeout = 0
                    command.CommandType = CommandType.Text
                    ' Item names prefer the SC_MAST master record and fall back to the line's own
                    ' ITEM_DESCR, so a line whose code is not in SC_MAST still shows its stored
                    ' text. OUTER APPLY with TOP (1) attaches at most one batch row per line,
                    ' matched on the line TRN, the reference and the PO type, so lines are never
                    ' duplicated. Lines with no batch get an empty batch_ref and NULL dates. ORDER
                    ' BY TRN fixes the order in which MapDocument adds the lines.
                    command.CommandText = "SELECT d.TRN, d.LINE_TYPE, d.LOCN_CODE, d.ITEM_CODE," & vbLf &
                                          "       ISNULL(m.NAME, d.ITEM_DESCR) AS item_name," & vbLf &
                                          "       ISNULL(m.ar_descr, d.ITEM_DESCR) AS item_ar_name," & vbLf &
                                          "       ISNULL(m.Stock_type, '') AS stock_type," & vbLf &
                                          "       d.ITEM_DESCR, d.ITEM_UNIT, d.ITEM_QTY, d.ITEM_FACTOR," & vbLf &
                                          "       d.ITEM_PRICE, d.LOC_TOT_AMT, d.FOR_TOT_AMT, d.ITEM_PRICE_FOR," & vbLf &
                                          "       d.DISC_AMT, d.DISC_PERC, d.total_line_discount," & vbLf &
                                          "       d.vat_amt, d.barcode, d.item_cost, d.total_cost," & vbLf &
                                          "       d.taxHeaderID, d.taxPercentage, d.taxList, d.taxValues, d.vatCategory," & vbLf &
                                          "       d.comment, d.local_price, d.from_doc_ref, d.from_trn," & vbLf &
                                          "       d.order_qty, d.can_qty, d.reserved, d.pending," & vbLf &
                                          "       u.enName AS unit_en_name, u.arName AS unit_ar_name," & vbLf &
                                          "       ISNULL(b.batch_ref, '') AS batch_ref," & vbLf &
                                          "       b.expire_date AS expire_date," & vbLf &
                                          "       b.product_date AS production_date" & vbLf &
                                          "FROM [dbo].[PO_PO_DETAIL] AS d" & vbLf &
                                          "LEFT OUTER JOIN [dbo].[SC_MAST] AS m ON m.code = d.ITEM_CODE" & vbLf &
                                          "LEFT OUTER JOIN [dbo].[SC_UNIT] AS u ON u.code = d.ITEM_UNIT" & vbLf &
                                          "OUTER APPLY (SELECT TOP (1) bt.batch_ref, bt.expire_date, bt.product_date" & vbLf &
                                          "               FROM [dbo].[sc_batch_item_trans] AS bt" & vbLf &
                                          "              WHERE bt.tranid = d.TRN" & vbLf &
                                          "                AND bt.doc_ref = d.DOC_REF" & vbLf &
                                          "                AND bt.doc_type = @DOC_TYPE) AS b" & vbLf &
                                          "WHERE d.DOC_REF = @DOC_REF" & vbLf &
                                          "ORDER BY d.TRN;"
                    command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = cleanDocRef
                    ' Here @DOC_TYPE is used only inside the batch lookup; the line rows
                    ' themselves match on DOC_REF alone.
                    command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
                    Try
                        Using adapter As New SqlDataAdapter(command)
                            adapter.SelectCommand.CommandTimeout = 0
                            adapter.Fill(detailRows)
                        End Using
                    Catch ex As Exception
                        ' The distinct step name lets the error report say which of the three
                        ' reads failed.
                        AttachCommandContext(ex, "Load Purchase Order detail rows", command)
                        Throw
                    End Try
                End Using

                Using command As SqlCommand = connection.CreateCommand()
                    command.CommandTimeout = 0
                    command.CommandType = CommandType.Text
                    ' Terms are filtered by branch as well as by reference and type, and sorted by
                    ' name, so MapTerms returns them alphabetically rather than in the order they
                    ' were saved.
                    command.CommandText = "SELECT doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code" & vbLf &
                                          "FROM [dbo].[sc_doc_terms]" & vbLf &
                                          "WHERE doc_ref = @DOC_REF AND doc_type = @DOC_TYPE AND branch_code = @branch_code" & vbLf &
                                          "ORDER BY name;"
                    command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = cleanDocRef
                    command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
                    ' A blank branch argument was replaced by the header branch above.
                    command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = cleanBranch
                    Try
                        Using adapter As New SqlDataAdapter(command)
                            adapter.SelectCommand.CommandTimeout = 0
                            adapter.Fill(termRows)
                        End Using
                    Catch ex As Exception
                        AttachCommandContext(ex, "Load Purchase Order terms", command)
                        Throw
                    End Try
                End Using
            End Using

            ' Mapping runs after the connection has closed. The four text fields and HeaderTrn
            ' come straight from header columns; they are the same fields that SaveHeader takes
            ' from PurchaseOrderSaveContext.
            Dim result As New PurchaseOrderLoadResult()
            result.Document = MapDocument(headerRows.Rows(0), detailRows)
            result.Terms = MapTerms(termRows)
            ' HeaderTrn is the header row's TRN column, with 0 as the fallback when the column is
            ' absent or NULL.
            result.HeaderTrn = LanriDex.ValueParse.ToInt(mycon.IsNull(ColumnValue(headerRows.Rows(0), "TRN", 0), ""), 0)
            result.DeliveryMethod = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(headerRows.Rows(0), "deliver_method", ""), ""), "")
            result.FreightBy = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(headerRows.Rows(0), "freight_by", ""), ""), "")
            result.FreightDetail = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(headerRows.Rows(0), "freight_detail", ""), ""), "")
            result.FromDocRef = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(headerRows.Rows(0), "Posted_From_Doc_Ref", ""), ""), "")
            Return result
        Catch ex As Exception
            ShowLoadError(ex, cleanDocRef)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes the whole order in one transaction and returns True only after the commit. A Nothing
    ''' doc throws ArgumentNullException before any work is done; every later failure rolls back, is
    ''' reported by ShowSaveError and yields False. The doc object is changed in place: a missing
    ''' supplier and item list are created, docType becomes PO, a blank docRef gets the generated
    ''' one, and saved lines receive new TranId values. These changes stay on doc even when the save
    ''' rolls back.
    ''' </summary>
    Public Shared Function Save(ByVal doc As LanriDex.DocumentMasterModel, ByVal context As PurchaseOrderSaveContext) As Boolean

        If doc Is Nothing Then
            Throw New ArgumentNullException("doc")
        End If
        If context Is Nothing Then
            ' A default context has an empty Terms list and PreserveTransactionIds False. Saving
            ' without a context therefore clears the order's terms, lets the database number every
            ' line and writes blank freight and delivery texts.
            context = New PurchaseOrderSaveContext()
        End If
        If doc.entityMaster Is Nothing Then
            doc.entityMaster = New LanriDex.CustomerMaster()
        End If

        ' Forced so the model always matches the type of the rows being written, whatever the
        ' caller had set.
        doc.docType = DefaultDocType
        If doc.items Is Nothing Then
            doc.items = New List(Of LanriDex.BillTransaction)()
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            ' BeginTransaction needs an open connection. Every command below sets Transaction =
            ' trn, because SqlClient refuses to run a command on a connection with a pending local
            ' transaction unless the command is enlisted in it.
            Using trn As SqlTransaction = con.BeginTransaction("SavePurchaseOrder")
                Try
                    ' An existing reference is trimmed and kept, so saving a loaded order again
                    ' updates its rows instead of issuing a new number.
                    Dim docRef As String = LanriDex.ValueParse.ToStr(doc.docRef, "").Trim()
                    If String.IsNullOrWhiteSpace(docRef) Then
                        ' The generator receives a command already enlisted in the transaction, so
                        ' whatever it writes commits or rolls back together with the order.
                        Using command As SqlCommand = con.CreateCommand()
                            command.Transaction = trn
                            Try
                                docRef = LanriDex.ValueParse.ToStr(Code.Auto_Generate(command, DefaultDocType), "").Trim()
                            Catch ex As Exception
                                AttachCommandContext(ex, "Generate Purchase Order document reference", command)
                                Throw
                            End Try
                        End Using
                    End If

                    ' Guards against the generator returning nothing. The throw goes to the
                    ' rollback path, so no rows are ever written with a blank DOC_REF.
                    If String.IsNullOrWhiteSpace(docRef) Then
                        Throw New ApplicationException("Purchase Order document reference was not generated.")
                    End If
                    doc.docRef = docRef

                    ' Order matters. The header is written first, lines and terms are each
                    ' replaced wholesale, and the log entry comes last, all in the same
                    ' transaction, so a failure at any step undoes every earlier step.
                    SaveHeader(con, trn, doc, context)
                    SaveItems(con, trn, doc, context.PreserveTransactionIds)
                    SaveTerms(con, trn, doc, context)
                    WriteUserLog(con, trn, doc)

                    ' Only after Commit are the writes permanent; any exception thrown before this
                    ' line skips it.
                    trn.Commit()
                    Return True
                Catch ex As Exception
                    ' The rollback sits in its own empty Try, so a rollback that fails, for
                    ' example because the server has already ended the transaction, cannot replace
                    ' the original exception that ShowSaveError reports.
                    Try
                        trn.Rollback()
                    Catch
                    End Try
                    ' The doc already carries any generated reference, so the report names the
                    ' reference that failed to save.
                    ShowSaveError(ex, doc)
                    Return False
                End Try
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Builds the model from one header row and the line table. Every field goes through
    ''' ColumnValue, so a missing column or a NULL gives the listed default instead of an exception.
    ''' The dates chain their fallbacks: DOC_DATE falls back to today, SUPP_Date to the document
    ''' date and DUEDATE to the supplier date, so a header with only DOC_DATE set gets all three
    ''' dates equal to it.
    ''' </summary>
    Private Shared Function MapDocument(ByVal header As DataRow, ByVal details As DataTable) As LanriDex.DocumentMasterModel
        Dim docDate As DateTime = LanriDex.ValueParse.ToDate(ColumnValue(header, "DOC_DATE", DateTime.Today), Date.Today).Value
        Dim supplierDate As DateTime = LanriDex.ValueParse.ToDate(ColumnValue(header, "SUPP_Date", docDate), docDate).Value
        Dim document As New LanriDex.DocumentMasterModel()
        ' docRef is read back from the row rather than taken from Load's argument, and every line
        ' below copies it.
        document.docRef = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "DOC_REF", ""), ""), "")
        document.docType = DefaultDocType
        document.docDate = docDate
        document.dueDate = LanriDex.ValueParse.ToDate(ColumnValue(header, "DUEDATE", supplierDate), supplierDate).Value
        document.lpoDate = supplierDate
        ' Each field passes the same default twice: once as ColumnValue's fallback for a NULL or
        ' absent column and once as the ValueParse fallback. For example, a NULL RATE becomes 1.
        document.currencyCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "CURR", Code.Default_Currency_Code), ""), Code.Default_Currency_Code)
        document.currencyRate = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "RATE", 1D), ""), 1D)
        document.branchCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "branch_code", Code.Branch_Code), ""), Code.Branch_Code)
        document.InvCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "locn_code", Code.Default_Location_Code), ""), Code.Default_Location_Code)
        document.PriceListCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "Price_code", Code.Default_Price_List_code), ""), Code.Default_Price_List_code)
        document.status = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "status", "O"), ""), "O")
        ' These columns mirror SaveHeader: ANAL1 holds Remarks, supp_ref holds otherRef, SUPP_Date
        ' holds lpoDate and BASE_AMT holds NetAmount.
        document.Remarks = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "ANAL1", ""), ""), "")
        document.otherRef = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "supp_ref", ""), ""), "")
        document.DiscountAmount = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "DISC_AMT", 0D), ""), 0D)
        document.VatAmount = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "vat_amt", 0D), ""), 0D)
        document.NetAmount = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "BASE_AMT", 0D), ""), 0D)
        document.userID = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "USR", Code.usr_id), ""), Code.usr_id)
        ' A new supplier object is always built. The address prefers the header's own ADDRESS and
        ' falls back to the view's supplier_address, while the currency and account reference come
        ' only from the view.
        document.entityMaster = New LanriDex.CustomerMaster() With {
            .CustomerCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "SUPP_CODE", ""), ""), ""),
            .Name = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "SUPP_NAME", ""), ""), ""),
            .Tel = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "TEL", ""), ""), ""),
            .Mobile = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "MOBILE", ""), ""), ""),
            .MainAddress = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "ADDRESS", ColumnValue(header, "supplier_address", "")), ""), ""),
            .defaultCurrency = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "supplier_curr", ""), ""), ""),
            .acc_ref = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "supplier_acc_ref", ""), ""), "")
        }
        document.items = New List(Of LanriDex.BillTransaction)()

        ' Running sum of line VAT; it is used below only when the header's own VAT is zero.
        Dim detailVatTotal As Decimal = 0D
        If details IsNot Nothing Then
            For Each row As DataRow In details.Rows
                Dim vatAmount As Decimal = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "vat_amt", 0D), ""), 0D)
                detailVatTotal += vatAmount
                ' Where two columns can hold a value, the first one is preferred and the second is
                ' its fallback: ITEM_PRICE_FOR before ITEM_PRICE for UnitPrice, LOC_TOT_AMT before
                ' FOR_TOT_AMT for NetPrice, total_line_discount before DISC_AMT for Discount, and
                ' item_cost before total_cost for Cost. SaveItem writes the whole-line discount to
                ' total_line_discount and the per-unit figure to DISC_AMT, so Discount comes back
                ' as the line total. TranId takes the line's TRN, which SaveItems can write back
                ' unchanged.
                document.items.Add(New LanriDex.BillTransaction() With {
                    .docRef = document.docRef,
                    .TranType = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "LINE_TYPE", "S"), ""), "S"),
                    .TranId = LanriDex.ValueParse.ToInt(mycon.IsNull(ColumnValue(row, "TRN", 0), ""), 0),
                    .ItemCode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "ITEM_CODE", ""), ""), ""),
                    .ItemEnName = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "item_name", ColumnValue(row, "ITEM_DESCR", "")), ""), ""),
                    .ItemArName = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "item_ar_name", ColumnValue(row, "ITEM_DESCR", "")), ""), ""),
                    .Unit = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "ITEM_UNIT", "PCS"), ""), "PCS"),
                    .Qty = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "ITEM_QTY", 0D), ""), 0D),
                    .Factor = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "ITEM_FACTOR", 1D), ""), 1D),
                    .UnitPrice = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "ITEM_PRICE_FOR", ColumnValue(row, "ITEM_PRICE", 0D)), ""), 0D),
                    .NetPrice = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "LOC_TOT_AMT", ColumnValue(row, "FOR_TOT_AMT", 0D)), ""), 0D),
                    .Discount = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "total_line_discount", ColumnValue(row, "DISC_AMT", 0D)), ""), 0D),
                    .VatAmt = vatAmount,
                    .Barcode = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "barcode", ""), ""), ""),
                    .Cost = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "item_cost", ColumnValue(row, "total_cost", 0D)), ""), 0D),
                    .TaxHeaderId = LanriDex.ValueParse.ToInt(mycon.IsNull(ColumnValue(row, "taxHeaderID", 0), ""), 0),
                    .TaxPercentage = LanriDex.ValueParse.ToDec(mycon.IsNull(ColumnValue(row, "taxPercentage", 0D), ""), 0D),
                    .TaxList = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "taxList", ""), ""), ""),
                    .TaxValues = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "taxValues", ""), ""), ""),
                    .vatCategory = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "vatCategory", ""), ""), ""),
                    .itemNote = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "comment", ""), ""), ""),
                    .ItemType = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "stock_type", ""), ""), ""),
                    .BatchRef = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "batch_ref", ""), ""), ""),
                    .expDate = NullableDate(row, "expire_date"),
                    .proDate = NullableDate(row, "production_date"),
                    .fromDocRef = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "from_doc_ref", ""), ""), ""),
                    .fromTranID = LanriDex.ValueParse.ToInt(mycon.IsNull(ColumnValue(row, "from_trn", 0), ""), 0),
                    .enUnitName = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "unit_en_name", ""), ""), ""),
                    .arUnitName = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "unit_ar_name", ""), ""), "")
                })
            Next
        End If
        ' A nonzero header VAT wins; otherwise the line sum is used. Example: a header vat_amt of
        ' NULL or 0 with lines of 5 and 7.5 gives 12.5, while a header value of 20 stays 20
        ' whatever the lines hold.
        If document.VatAmount = 0D Then
            document.VatAmount = detailVatTotal
        End If

        Return document

    End Function

    ''' <summary>
    ''' A Nothing table gives an empty list, never Nothing. Each row becomes one term in table
    ''' order, which the terms query sorts by name.
    ''' </summary>
    Private Shared Function MapTerms(ByVal table As DataTable) As List(Of PurchaseOrderTerm)
        Dim terms As New List(Of PurchaseOrderTerm)()
        If table Is Nothing Then
            Return terms
        End If
        For Each row As DataRow In table.Rows
            terms.Add(New PurchaseOrderTerm() With {
                .Name = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "name", ""), ""), ""),
                .ConditionEnDetails = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "condition_en_details", ""), ""), ""),
                .ConditionArDetails = LanriDex.ValueParse.ToStr(mycon.IsNull(ColumnValue(row, "condition_ar_details", ""), ""), "")
            })
        Next
        Return terms
    End Function

    ''' <summary>
    ''' One batch inserts the header when no row matches DOC_REF, DOC_TYPE and branch_code, and
    ''' otherwise updates that row while leaving those key values unchanged. Inputs are normalized
    ''' first, so the row never gets a rate of zero or below or a DateTime.MinValue date. Several
    ''' columns are fixed rather than taken from the model: COMPANY, Term_code, ANAL2, ANAL3, fax,
    ''' DISC_PER, and loc_curr, which is set to the default currency.
    ''' </summary>
    Private Shared Sub SaveHeader(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal doc As LanriDex.DocumentMasterModel, ByVal context As PurchaseOrderSaveContext)

        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            command.CommandTimeout = 0
            command.CommandType = CommandType.Text
            ' Only the UPDATE branch stamps modifiy_date. Because branch_code is part of the
            ' match, saving the same reference under another branch inserts a separate header row.
            command.CommandText =
                "IF NOT EXISTS (SELECT 1 FROM [dbo].[PO_PO_HEADER] WHERE DOC_REF = @DOC_REF AND DOC_TYPE = @DOC_TYPE AND branch_code = @branch_code)" & vbLf &
                "BEGIN" & vbLf &
                "    INSERT INTO [dbo].[PO_PO_HEADER]" & vbLf &
                "    (" & vbLf &
                "        branch_code, status, COMPANY, DOC_REF, DOC_TYPE, DOC_DATE," & vbLf &
                "        supp_CODE, supp_NAME, TEL, MOBILE, ADDRESS," & vbLf &
                "        Term_code, Price_code, locn_code, supp_ref, supp_Date," & vbLf &
                "        CURR, RATE, supp_AMT, BASE_AMT, DUEDATE, TRAN_AMT," & vbLf &
                "        DISC_AMT, DISC_PER, ANAL1, ANAL2, ANAL3," & vbLf &
                "        USR, ROLE, loc_curr, fax, Posted_From_Doc_Ref," & vbLf &
                "        deliver_method, freight_by, freight_detail" & vbLf &
                "    )" & vbLf &
                "    VALUES" & vbLf &
                "    (" & vbLf &
                "        @branch_code, @status, @COMPANY, @DOC_REF, @DOC_TYPE, @DOC_DATE," & vbLf &
                "        @supp_CODE, @supp_NAME, @TEL, @MOBILE, @ADDRESS," & vbLf &
                "        @Term_code, @Price_code, @locn_code, @supp_ref, @supp_Date," & vbLf &
                "        @CURR, @RATE, @supp_AMT, @BASE_AMT, @DUEDATE, @TRAN_AMT," & vbLf &
                "        @DISC_AMT, @DISC_PER, @ANAL1, @ANAL2, @ANAL3," & vbLf &
                "        @USR, @ROLE, @loc_curr, @fax, @Posted_From_Doc_Ref," & vbLf &
                "        @deliver_method, @freight_by, @freight_detail" & vbLf &
                "    )" & vbLf &
                "END" & vbLf &
                "ELSE" & vbLf &
                "BEGIN" & vbLf &
                "    UPDATE [dbo].[PO_PO_HEADER] SET" & vbLf &
                "        status = @status," & vbLf &
                "        COMPANY = @COMPANY," & vbLf &
                "        DOC_TYPE = @DOC_TYPE," & vbLf &
                "        DOC_DATE = @DOC_DATE," & vbLf &
                "        supp_CODE = @supp_CODE," & vbLf &
                "        supp_NAME = @supp_NAME," & vbLf &
                "        TEL = @TEL," & vbLf &
                "        MOBILE = @MOBILE," & vbLf &
                "        ADDRESS = @ADDRESS," & vbLf &
                "        Term_code = @Term_code," & vbLf &
                "        Price_code = @Price_code," & vbLf &
                "        locn_code = @locn_code," & vbLf &
                "        supp_ref = @supp_ref," & vbLf &
                "        supp_Date = @supp_Date," & vbLf &
                "        CURR = @CURR," & vbLf &
                "        RATE = @RATE," & vbLf &
                "        supp_AMT = @supp_AMT," & vbLf &
                "        BASE_AMT = @BASE_AMT," & vbLf &
                "        DUEDATE = @DUEDATE," & vbLf &
                "        TRAN_AMT = @TRAN_AMT," & vbLf &
                "        DISC_AMT = @DISC_AMT," & vbLf &
                "        DISC_PER = @DISC_PER," & vbLf &
                "        ANAL1 = @ANAL1," & vbLf &
                "        ANAL2 = @ANAL2," & vbLf &
                "        ANAL3 = @ANAL3," & vbLf &
                "        USR = @USR," & vbLf &
                "        ROLE = @ROLE," & vbLf &
                "        loc_curr = @loc_curr," & vbLf &
                "        fax = @fax," & vbLf &
                "        Posted_From_Doc_Ref = @Posted_From_Doc_Ref," & vbLf &
                "        deliver_method = @deliver_method," & vbLf &
                "        freight_by = @freight_by," & vbLf &
                "        freight_detail = @freight_detail," & vbLf &
                "        modifiy_date = GETDATE()" & vbLf &
                "    WHERE DOC_REF = @DOC_REF AND DOC_TYPE = @DOC_TYPE AND branch_code = @branch_code" & vbLf &
                "END"

            ' Repeats Save's supplier guard, so this method also works on a model with no
            ' supplier.
            Dim supplier As LanriDex.CustomerMaster = doc.entityMaster
            If supplier Is Nothing Then
                supplier = New LanriDex.CustomerMaster()
            End If
            ' A rate of 0 or below becomes 1, while for example 3.75 is kept, so the stored RATE
            ' is always positive.
            Dim currencyRate As Decimal = LanriDex.ValueParse.ToDec(doc.currencyRate, 1D)
            If currencyRate <= 0D Then
                currencyRate = 1D
            End If
            ' A DateTime that was never set equals DateTime.MinValue, which lies outside the range
            ' of SQL Server's datetime type. Each such date is replaced: the document date by
            ' today, and the due and supplier dates by the document date.
            Dim effectiveDate As DateTime = doc.docDate
            If effectiveDate = DateTime.MinValue Then
                effectiveDate = DateTime.Today
            End If
            Dim dueDate As DateTime = doc.dueDate
            If dueDate = DateTime.MinValue Then
                dueDate = effectiveDate
            End If
            Dim supplierDate As DateTime = doc.lpoDate
            If supplierDate = DateTime.MinValue Then
                supplierDate = effectiveDate
            End If

            command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            command.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = LanriDex.ValueParse.ToStr(doc.status, "O")
            command.Parameters.Add("@COMPANY", SqlDbType.VarChar, 10).Value = "01"
            command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.docRef, "")
            command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
            command.Parameters.Add("@DOC_DATE", SqlDbType.DateTime).Value = effectiveDate
            command.Parameters.Add("@supp_CODE", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(supplier.CustomerCode, "")
            command.Parameters.Add("@supp_NAME", SqlDbType.NVarChar, 250).Value = LanriDex.ValueParse.ToStr(supplier.Name, "")
            command.Parameters.Add("@TEL", SqlDbType.NVarChar, 50).Value = LanriDex.ValueParse.ToStr(supplier.Tel, "")
            command.Parameters.Add("@MOBILE", SqlDbType.NVarChar, 50).Value = LanriDex.ValueParse.ToStr(supplier.Mobile, "")
            command.Parameters.Add("@ADDRESS", SqlDbType.NVarChar, 1000).Value = LanriDex.ValueParse.ToStr(supplier.MainAddress, "")
            command.Parameters.Add("@Term_code", SqlDbType.VarChar, 50).Value = ""
            command.Parameters.Add("@Price_code", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            command.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            command.Parameters.Add("@supp_ref", SqlDbType.NVarChar, 100).Value = LanriDex.ValueParse.ToStr(doc.otherRef, "")
            command.Parameters.Add("@supp_Date", SqlDbType.DateTime).Value = supplierDate
            command.Parameters.Add("@CURR", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code)
            command.Parameters.Add("@RATE", SqlDbType.Decimal).Value = currencyRate
            ' The same NetAmount fills supp_AMT, BASE_AMT and TRAN_AMT; MapDocument reads it back
            ' from BASE_AMT.
            command.Parameters.Add("@supp_AMT", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(doc.NetAmount, 0D)
            command.Parameters.Add("@BASE_AMT", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(doc.NetAmount, 0D)
            command.Parameters.Add("@DUEDATE", SqlDbType.DateTime).Value = dueDate
            command.Parameters.Add("@TRAN_AMT", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(doc.NetAmount, 0D)
            command.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(doc.DiscountAmount, 0D)
            command.Parameters.Add("@DISC_PER", SqlDbType.Decimal).Value = 0D
            ' A size of -1 declares NVARCHAR(MAX), so Remarks are sent with no length cap;
            ' freight_detail below works the same way.
            command.Parameters.Add("@ANAL1", SqlDbType.NVarChar, -1).Value = LanriDex.ValueParse.ToStr(doc.Remarks, "")
            command.Parameters.Add("@ANAL2", SqlDbType.NVarChar, 250).Value = ""
            command.Parameters.Add("@ANAL3", SqlDbType.NVarChar, 250).Value = ""
            command.Parameters.Add("@USR", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.userID, Code.usr_id)
            command.Parameters.Add("@ROLE", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(Code.role, "")
            command.Parameters.Add("@loc_curr", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(Code.Default_Currency_Code, "")
            command.Parameters.Add("@fax", SqlDbType.NVarChar, 50).Value = ""
            ' These four values come from the save context, not from doc, and Load returns them in
            ' PurchaseOrderLoadResult.
            command.Parameters.Add("@Posted_From_Doc_Ref", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(context.FromDocRef, "")
            command.Parameters.Add("@deliver_method", SqlDbType.NVarChar, 50).Value = LanriDex.ValueParse.ToStr(context.DeliveryMethod, "")
            command.Parameters.Add("@freight_by", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(context.FreightBy, "")
            command.Parameters.Add("@freight_detail", SqlDbType.NVarChar, -1).Value = LanriDex.ValueParse.ToStr(context.FreightDetail, "")

            Try
                ' ExecuteNonQuery counts the rows changed by the INSERT or UPDATE. A count of 0
                ' means neither changed a row and is treated as a failure, so the whole save rolls
                ' back.
                If command.ExecuteNonQuery() = 0 Then
                    Throw New ApplicationException("PO_PO_HEADER was not inserted or updated.")
                End If
            Catch ex As Exception
                AttachCommandContext(ex, "Save Purchase Order header", command)
                Throw
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Lines are replaced, not merged: every detail row with this DOC_REF is deleted first, then
    ''' each valid line is inserted again in list order. Lines that fail IsValidLine are dropped
    ''' silently, so afterwards the table holds only lines with an item code, a unit and a positive
    ''' quantity. A line removed from doc.items disappears from the table.
    ''' </summary>
    Private Shared Sub SaveItems(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal doc As LanriDex.DocumentMasterModel, ByVal preserveTransactionIds As Boolean)

        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            command.CommandTimeout = 0
            command.CommandType = CommandType.Text
            ' The delete matches on DOC_REF alone, the same key that the line query in Load uses.
            command.CommandText = "DELETE FROM [dbo].[PO_PO_DETAIL] WHERE DOC_REF = @DOC_REF;"
            command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.docRef, "")
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Delete existing Purchase Order detail rows", command)
                Throw
            End Try
        End Using

        ' The delete has already run, so a Nothing list leaves the order with no lines.
        If doc.items Is Nothing Then
            Return
        End If

        For Each item As LanriDex.BillTransaction In doc.items
            If Not IsValidLine(item) Then
                Continue For
            End If

            ' Exact ids are kept only when the context asks for them and the line already has a
            ' positive TranId. New lines still get database-generated ids in that mode. Example:
            ' lines with TranId 5, 0 and 9 keep 5 and 9, and the middle line is numbered by the
            ' database.
            Dim useExactTranId As Boolean = preserveTransactionIds AndAlso item.TranId > 0
            If useExactTranId Then
                ' IDENTITY_INSERT is switched on only around this one insert and switched off in
                ' Finally. While it is on, SQL Server requires an explicit TRN in every insert
                ' into the table, which the next line without an id would not supply; SQL Server
                ' also allows it on for only one table per session.
                SetIdentityInsert(con, trn, True)
            End If
            Try
                SaveItem(con, trn, doc, item, useExactTranId)
            Finally
                If useExactTranId Then
                    SetIdentityInsert(con, trn, False)
                End If
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Inserts one line and reads back its new TRN through SCOPE_IDENTITY in the same batch. The id
    ''' is copied into it.TranId when positive, so the caller's model matches the stored row.
    ''' includeTranId adds TRN at the same position in both the column list and the VALUES list, and
    ''' must be True only while IDENTITY_INSERT is on for PO_PO_DETAIL.
    ''' </summary>
    Private Shared Sub SaveItem(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal doc As LanriDex.DocumentMasterModel, ByVal it As LanriDex.BillTransaction, ByVal includeTranId As Boolean)

        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            command.CommandTimeout = 0
            command.CommandType = CommandType.Text
            ' pending is not sent as a parameter: SQL computes it as order_qty minus reserved.
            ' Since reserved is always sent as 0, pending equals order_qty. @FACTOR fills the
            ' ITEM_FACTOR column.
            command.CommandText =
                "INSERT INTO [dbo].[PO_PO_DETAIL]" & vbLf &
                "(" & vbLf &
                "    barcode, item_cost, DOC_REF, LINE_TYPE, LOCN_CODE," & vbLf &
                "    ITEM_CODE, ITEM_DESCR, ITEM_UNIT, ITEM_QTY, ITEM_FACTOR," & vbLf &
                "    DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT," & vbLf &
                "    ITEM_PRICE_FOR, ITEM_PRICE, disc_amt_loc, single_price," & vbLf &
                "    vat_amt, comment, local_price, order_qty, can_qty, reserved," & vbLf &
                "    from_doc_ref, from_trn" & If(includeTranId, ", TRN", "") & "," & vbLf &
                "    pending, total_line_discount, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory" & vbLf &
                ")" & vbLf &
                "VALUES" & vbLf &
                "(" & vbLf &
                "    @barcode, @item_cost, @DOC_REF, @LINE_TYPE, @LOCN_CODE," & vbLf &
                "    @ITEM_CODE, @ITEM_DESCR, @ITEM_UNIT, @ITEM_QTY, @FACTOR," & vbLf &
                "    @DISC_AMT, @DISC_PERC, @LOC_TOT_AMT, @FOR_TOT_AMT," & vbLf &
                "    @ITEM_PRICE_FOR, @ITEM_PRICE, @disc_amt_loc, @single_price," & vbLf &
                "    @vat_amt, @comment, @local_price, @order_qty, @can_qty, @reserved," & vbLf &
                "    @from_doc_ref, @from_trn" & If(includeTranId, ", @TRN", "") & "," & vbLf &
                "    (@order_qty - @reserved), @total_line_discount, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory" & vbLf &
                ");" & vbLf &
                "SELECT CONVERT(int, SCOPE_IDENTITY());"

            ' The quantity is stored in two forms: ITEM_QTY keeps the entered quantity and
            ' order_qty holds quantity times factor. Example: 3 with factor 12 stores 3 and 36. A
            ' factor of 0 or less counts as 1, so 3 with factor 0 stores 3 and 3.
            Dim qty As Decimal = LanriDex.ValueParse.ToDec(it.Qty, 0D)
            Dim factor As Decimal = LanriDex.ValueParse.ToDec(it.Factor, 1D)
            If factor <= 0D Then
                factor = 1D
            End If
            Dim lineDiscount As Decimal = LanriDex.ValueParse.ToDec(it.Discount, 0D)
            ' DISC_AMT gets the discount per unit and total_line_discount the whole-line figure.
            ' Example: a discount of 10 on quantity 4 gives 2.5 per unit. A quantity of 0 gives 0
            ' instead of a division by zero, though IsValidLine already keeps such lines out.
            Dim unitDiscount As Decimal = If(qty <> 0D, lineDiscount / qty, 0D)
            ' NetPrice, not UnitPrice, fills LOC_TOT_AMT, FOR_TOT_AMT and single_price, while
            ' UnitPrice fills ITEM_PRICE_FOR, ITEM_PRICE and local_price; MapDocument reverses
            ' this mapping on load.
            Dim unitPrice As Decimal = LanriDex.ValueParse.ToDec(it.NetPrice, 0D)
            Dim orderQty As Decimal = qty * factor

            command.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(it.Barcode, "")
            command.Parameters.Add("@item_cost", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.Cost, 0D)
            command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.docRef, "")
            command.Parameters.Add("@LINE_TYPE", SqlDbType.VarChar, 1).Value = LanriDex.ValueParse.ToStr(it.TranType, "S")
            command.Parameters.Add("@LOCN_CODE", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            command.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(it.ItemCode, "")
            ' The stored description is the first non-blank of ItemEnName, ItemArName and
            ' ItemCode.
            command.Parameters.Add("@ITEM_DESCR", SqlDbType.NVarChar, 250).Value = ItemDescription(it)
            command.Parameters.Add("@ITEM_UNIT", SqlDbType.VarChar, 20).Value = LanriDex.ValueParse.ToStr(it.Unit, "")
            command.Parameters.Add("@ITEM_QTY", SqlDbType.Decimal).Value = qty
            command.Parameters.Add("@FACTOR", SqlDbType.Decimal).Value = factor
            command.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = unitDiscount
            command.Parameters.Add("@DISC_PERC", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.DiscountPercentage, 0D)
            command.Parameters.Add("@LOC_TOT_AMT", SqlDbType.Decimal).Value = unitPrice
            command.Parameters.Add("@FOR_TOT_AMT", SqlDbType.Decimal).Value = unitPrice
            command.Parameters.Add("@ITEM_PRICE_FOR", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.UnitPrice, 0D)
            command.Parameters.Add("@ITEM_PRICE", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.UnitPrice, 0D)
            command.Parameters.Add("@disc_amt_loc", SqlDbType.Decimal).Value = 0D
            command.Parameters.Add("@single_price", SqlDbType.Decimal).Value = unitPrice
            command.Parameters.Add("@vat_amt", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.VatAmt, 0D)
            command.Parameters.Add("@comment", SqlDbType.NVarChar, -1).Value = LanriDex.ValueParse.ToStr(it.itemNote, "")
            command.Parameters.Add("@local_price", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.UnitPrice, 0D)
            command.Parameters.Add("@order_qty", SqlDbType.Decimal).Value = orderQty
            command.Parameters.Add("@can_qty", SqlDbType.Decimal).Value = 0D
            command.Parameters.Add("@reserved", SqlDbType.Decimal).Value = 0D
            ' The source reference prefers fromDocRef, falls back to ReturnFrom, and is blank when
            ' both are blank.
            command.Parameters.Add("@from_doc_ref", SqlDbType.VarChar, 50).Value = FirstText(it.fromDocRef, it.ReturnFrom, "")
            command.Parameters.Add("@from_trn", SqlDbType.Int).Value = LanriDex.ValueParse.ToInt(it.fromTranID, 0)
            If includeTranId Then
                command.Parameters.Add("@TRN", SqlDbType.Int).Value = it.TranId
            End If
            command.Parameters.Add("@total_line_discount", SqlDbType.Decimal).Value = lineDiscount
            command.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value = LanriDex.ValueParse.ToInt(it.TaxHeaderId, 0)
            command.Parameters.Add("@taxPercentage", SqlDbType.Decimal).Value = LanriDex.ValueParse.ToDec(it.TaxPercentage, 0D)
            command.Parameters.Add("@taxList", SqlDbType.NVarChar, 255).Value = LanriDex.ValueParse.ToStr(it.TaxList, "")
            command.Parameters.Add("@taxValues", SqlDbType.NVarChar, 255).Value = LanriDex.ValueParse.ToStr(it.TaxValues, "")
            command.Parameters.Add("@vatCategory", SqlDbType.VarChar, 20).Value = LanriDex.ValueParse.ToStr(it.vatCategory, "")

            Dim newTranId As Integer
            Try
                ' ExecuteScalar returns the first column of the first result set. The INSERT
                ' yields no rows, so this is the SCOPE_IDENTITY SELECT, converted with 0 as the
                ' fallback. A result of 0 or less leaves TranId as it was.
                newTranId = LanriDex.ValueParse.ToInt(command.ExecuteScalar(), 0)
            Catch ex As Exception
                AttachCommandContext(ex, "Insert Purchase Order detail row", command)
                Throw
            End Try
            If newTranId > 0 Then
                it.TranId = newTranId
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Terms are replaced wholesale: all rows for this reference, type and branch are deleted, then
    ''' each non-Nothing term in context.Terms is inserted in list order. Terms come from the
    ''' context, not the document model, so an empty or Nothing list clears the order's terms. Terms
    ''' stored under another branch are left untouched.
    ''' </summary>
    Private Shared Sub SaveTerms(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal doc As LanriDex.DocumentMasterModel, ByVal context As PurchaseOrderSaveContext)

        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            command.CommandTimeout = 0
            command.CommandType = CommandType.Text
            command.CommandText = "DELETE FROM [dbo].[sc_doc_terms] WHERE doc_ref = @DOC_REF AND doc_type = @DOC_TYPE AND branch_code = @branch_code;"
            command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.docRef, "")
            command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
            command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Delete Purchase Order terms", command)
                Throw
            End Try
        End Using

        If context.Terms Is Nothing Then
            Return
        End If

        For Each term As PurchaseOrderTerm In context.Terms
            ' Nothing entries are skipped. Duplicate names are not checked and are stored as
            ' separate rows.
            If term Is Nothing Then
                Continue For
            End If
            Using command As SqlCommand = con.CreateCommand()
                command.Transaction = trn
                command.CommandTimeout = 0
                command.CommandType = CommandType.Text
                command.CommandText =
                    "INSERT INTO [dbo].[sc_doc_terms]" & vbLf &
                    "    (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code)" & vbLf &
                    "VALUES" & vbLf &
                    "    (@DOC_REF, @DOC_TYPE, @condition_en_details, @condition_ar_details, @name, @branch_code);"
                command.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.docRef, "")
                command.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
                command.Parameters.Add("@condition_en_details", SqlDbType.NVarChar, -1).Value = LanriDex.ValueParse.ToStr(term.ConditionEnDetails, "")
                command.Parameters.Add("@condition_ar_details", SqlDbType.NVarChar, -1).Value = LanriDex.ValueParse.ToStr(term.ConditionArDetails, "")
                command.Parameters.Add("@name", SqlDbType.NVarChar, 250).Value = LanriDex.ValueParse.ToStr(term.Name, "")
                command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = LanriDex.ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
                Try
                    command.ExecuteNonQuery()
                Catch ex As Exception
                    AttachCommandContext(ex, "Insert Purchase Order terms", command)
                    Throw
                End Try
            End Using
        Next

    End Sub

    ''' <summary>
    ''' Turns explicit TRN values on or off for PO_PO_DETAIL. The command is enlisted in the
    ''' transaction, and the setting lasts for the session until it is switched off, which is why
    ''' SaveItems pairs every ON with an OFF in Finally.
    ''' </summary>
    Private Shared Sub SetIdentityInsert(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal enabled As Boolean)

        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            ' The statement is built from literals because the table name in SET IDENTITY_INSERT
            ' cannot be passed as a parameter.
            command.CommandText = "SET IDENTITY_INSERT [dbo].[PO_PO_DETAIL] " & If(enabled, "ON", "OFF")
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Set Purchase Order detail identity insert " & If(enabled, "ON", "OFF"), command)
                Throw
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Writes the log entry through a command enlisted in the transaction, so a rolled-back save
    ''' leaves no entry. A status of P, in either letter case, selects log type 26, and any other
    ''' status selects 24; the numbers are cast to Code.User_Logs as they stand.
    ''' </summary>
    Private Shared Sub WriteUserLog(ByVal con As SqlConnection, ByVal trn As SqlTransaction, ByVal doc As LanriDex.DocumentMasterModel)
        Using command As SqlCommand = con.CreateCommand()
            command.Transaction = trn
            Dim logType As Code.User_Logs = CType(If(String.Equals(LanriDex.ValueParse.ToStr(doc.status, ""), "P", StringComparison.OrdinalIgnoreCase), 26, 24), Code.User_Logs)
            Code.User_Log(command, logType, LanriDex.ValueParse.ToStr(doc.docRef, ""))
        End Using
    End Sub

    ''' <summary>
    ''' Stores the step name, SQL text and formatted parameters in ex.Data under PurchaseOrder.*
    ''' keys, each only when not already present. When an exception passes up through several
    ''' catches, the first step recorded therefore wins. A Nothing exception is ignored, and any
    ''' failure while annotating is swallowed so it cannot hide the exception being reported.
    ''' </summary>
    Private Shared Sub AttachCommandContext(ByVal ex As Exception, ByVal stepName As String, ByVal cmd As SqlCommand)
        If ex Is Nothing Then
            Return
        End If
        Try
            If Not ex.Data.Contains("PurchaseOrder.Step") Then
                ex.Data("PurchaseOrder.Step") = stepName
            End If
            If cmd IsNot Nothing Then
                If Not ex.Data.Contains("PurchaseOrder.CommandText") Then
                    ex.Data("PurchaseOrder.CommandText") = cmd.CommandText
                End If
                If Not ex.Data.Contains("PurchaseOrder.Parameters") Then
                    ex.Data("PurchaseOrder.Parameters") = FormatCommandParameters(cmd)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds the full report, writes it to the error log under the Load source name, then shows
    ''' the same details text in a message box.
    ''' </summary>
    Private Shared Sub ShowLoadError(ByVal ex As Exception, ByVal docRef As String)
        Dim details As String = BuildErrorDetails("Load Purchase Order failed.", ex, DefaultDocType, docRef)
        AppErrorLogger.LogException("PurchaseOrderRepository.Load", ex, details)
        Code.MsgBox(details, "Purchase Order Load Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Same as ShowLoadError, but it accepts a Nothing doc, reporting PO and a blank reference in
    ''' that case.
    ''' </summary>
    Private Shared Sub ShowSaveError(ByVal ex As Exception, ByVal doc As LanriDex.DocumentMasterModel)
        Dim docType As String = If(doc Is Nothing, DefaultDocType, LanriDex.ValueParse.ToStr(doc.docType, DefaultDocType))
        Dim docRef As String = If(doc Is Nothing, "", LanriDex.ValueParse.ToStr(doc.docRef, ""))
        Dim details As String = BuildErrorDetails("Save Purchase Order failed.", ex, docType, docRef)
        AppErrorLogger.LogException("PurchaseOrderRepository.Save", ex, details)
        Code.MsgBox(details, "Purchase Order Save Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Builds a plain-text report in three parts. First a summary of type, reference, step, time
    ''' and log file path; then one block per exception from the outermost inward; then the SQL and
    ''' parameters saved by AttachCommandContext. The step, SQL and parameters are looked up through
    ''' the whole InnerException chain, so they are found even when the annotated exception is
    ''' wrapped. The 4096 capacity is only a starting size.
    ''' </summary>
    Private Shared Function BuildErrorDetails(ByVal title As String, ByVal ex As Exception, ByVal docType As String, ByVal docRef As String) As String
        Dim text As New StringBuilder(4096)
        text.AppendLine(title)
        text.AppendLine("Document Type: " & LanriDex.ValueParse.ToStr(docType, DefaultDocType))
        text.AppendLine("Document Ref: " & LanriDex.ValueParse.ToStr(docRef, ""))
        text.AppendLine("Step: " & GetExceptionData(ex, "PurchaseOrder.Step"))
        text.AppendLine("Time: " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        text.AppendLine("Log file: " & AppErrorLogger.GetLogFilePath())
        text.AppendLine(New String("-"c, 80))

        Dim currentException As Exception = ex
        Dim level As Integer = 0
        ' At most 10 levels, numbered 0 to 9, are printed, which keeps the report bounded for a
        ' very long chain.
        While currentException IsNot Nothing AndAlso level < 10
            text.AppendLine("EX[" & level.ToString() & "] Type: " & currentException.GetType().FullName)
            text.AppendLine("Message: " & currentException.Message)
            text.AppendLine("Source: " & If(String.IsNullOrWhiteSpace(currentException.Source), "", currentException.Source))
            text.AppendLine("TargetSite: " & If(currentException.TargetSite Is Nothing, "", currentException.TargetSite.Name))
            ' HResult is printed as eight hex digits of its 32-bit pattern; for example, -1 prints
            ' as 0xFFFFFFFF.
            text.AppendLine("HResult: 0x" & currentException.HResult.ToString("X8"))

            ' Only SqlException levels get the server fields. Every entry of its Errors collection
            ' is listed, because one SqlException can carry several server messages.
            Dim sqlException As SqlException = TryCast(currentException, SqlException)
            If sqlException IsNot Nothing Then
                text.AppendLine("SqlException.Number: " & sqlException.Number.ToString())
                text.AppendLine("SqlException.Server: " & If(String.IsNullOrWhiteSpace(sqlException.Server), "", sqlException.Server))
                text.AppendLine("SqlException.Procedure: " & If(String.IsNullOrWhiteSpace(sqlException.Procedure), "", sqlException.Procedure))
                text.AppendLine("SqlException.LineNumber: " & sqlException.LineNumber.ToString())
                If sqlException.Errors IsNot Nothing AndAlso sqlException.Errors.Count > 0 Then
                    text.AppendLine("SqlErrors:")
                    For i As Integer = 0 To sqlException.Errors.Count - 1
                        Dim sqlError As SqlError = sqlException.Errors(i)
                        text.AppendLine("  [" & i.ToString() & "] Number=" & sqlError.Number.ToString() & " State=" & sqlError.State.ToString() & " Class=" & sqlError.Class.ToString() & " Line=" & sqlError.LineNumber.ToString() & " Proc=" & If(String.IsNullOrWhiteSpace(sqlError.Procedure), "", sqlError.Procedure))
                        text.AppendLine("      Message=" & sqlError.Message)
                    Next
                End If
            End If

            ' A level with no stack trace, such as an exception that was created but never thrown,
            ' skips this block.
            If Not String.IsNullOrWhiteSpace(currentException.StackTrace) Then
                text.AppendLine("StackTrace:")
                text.AppendLine(currentException.StackTrace)
            End If

            text.AppendLine(New String("-"c, 80))
            currentException = currentException.InnerException
            level += 1
        End While

        Dim sqlCommandText As String = GetExceptionData(ex, "PurchaseOrder.CommandText")
        If Not String.IsNullOrWhiteSpace(sqlCommandText) Then
            text.AppendLine("SQL Command:")
            text.AppendLine(sqlCommandText)
        End If

        Dim sqlParameters As String = GetExceptionData(ex, "PurchaseOrder.Parameters")
        If Not String.IsNullOrWhiteSpace(sqlParameters) Then
            text.AppendLine("SQL Parameters:")
            text.AppendLine(sqlParameters)
        End If

        ' TrimEnd drops the final line break left by AppendLine.
        Return text.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Returns the first value stored under key, searching from ex inward through InnerException.
    ''' It returns an empty string when no level has the key or ex is Nothing. A failure while
    ''' reading one level's Data is swallowed and the search moves on.
    ''' </summary>
    Private Shared Function GetExceptionData(ByVal ex As Exception, ByVal key As String) As String
        Dim current As Exception = ex
        While current IsNot Nothing
            Try
                If current.Data IsNot Nothing AndAlso current.Data.Contains(key) Then
                    Return LanriDex.ValueParse.ToStr(current.Data(key), "")
                End If
            Catch
            End Try
            current = current.InnerException
        End While
        Return String.Empty
    End Function

    Private Shared Function FormatCommandParameters(ByVal cmd As SqlCommand) As String
        If cmd Is Nothing OrElse cmd.Parameters Is Nothing OrElse cmd.Parameters.Count = 0 Then
            Return String.Empty
        End If

        Dim parameterList As New StringBuilder()
        For Each parameter As SqlParameter In cmd.Parameters
            parameterList.AppendLine(parameter.ParameterName & " (" & parameter.SqlDbType.ToString() & ") = " & FormatParameterValue(parameter.Value))
        Next
        Return parameterList.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Nothing and DBNull both print as NULL. A byte array prints only its length, for example
    ''' "&lt;binary 16 bytes&gt;", so binary content never enters the report.
    ''' </summary>
    Private Shared Function FormatParameterValue(ByVal value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return "NULL"
        End If
        If TypeOf value Is Byte() Then
            Dim content As Byte() = CType(value, Byte())
            Return "<binary " & content.Length.ToString() & " bytes>"
        End If
        Return LanriDex.ValueParse.ToStr(value, "")
    End Function

    ''' <summary>
    ''' A line is saved only if it exists, has a non-blank item code and unit, and has a quantity
    ''' above 0. For example, a quantity of 0 or -2 is rejected and 0.5 is accepted.
    ''' </summary>
    Private Shared Function IsValidLine(ByVal it As LanriDex.BillTransaction) As Boolean
        If it Is Nothing Then
            Return False
        End If
        If String.IsNullOrWhiteSpace(LanriDex.ValueParse.ToStr(it.ItemCode, "")) Then
            Return False
        End If
        If String.IsNullOrWhiteSpace(LanriDex.ValueParse.ToStr(it.Unit, "")) Then
            Return False
        End If
        If LanriDex.ValueParse.ToDec(it.Qty, 0D) <= 0D Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Example: a blank ItemEnName with ItemArName set returns ItemArName; when both names are
    ''' blank, ItemCode is returned.
    ''' </summary>
    Private Shared Function ItemDescription(ByVal it As LanriDex.BillTransaction) As String
        Return FirstText(it.ItemEnName, it.ItemArName, it.ItemCode)
    End Function

    ''' <summary>
    ''' Unlike ColumnValue with a date fallback, a missing or NULL column here gives Nothing, so a
    ''' line with no batch keeps no expiry or production date instead of getting today's date.
    ''' </summary>
    Private Shared Function NullableDate(ByVal row As DataRow, ByVal columnName As String) As Date?
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then
            Return Nothing
        End If
        Return LanriDex.ValueParse.ToDate(row(columnName), Date.Today)
    End Function

    ''' <summary>
    ''' The guard used by all mapping. It returns fallback when the row or its table is Nothing, the
    ''' column is absent from the result set, or the value is DBNull, so reading a column that a
    ''' query does not return is not an error. The fallback can itself be another ColumnValue call,
    ''' which is how MapDocument builds its two-column preferences.
    ''' </summary>
    Private Shared Function ColumnValue(ByVal row As DataRow, ByVal columnName As String, Optional ByVal fallback As Object = Nothing) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then
            Return fallback
        End If
        Return row(columnName)
    End Function

    ''' <summary>
    ''' Returns the first argument whose converted text is not blank, where whitespace counts as
    ''' blank. It returns an empty string when none qualifies or the array is Nothing. Example: ("",
    ''' "  ", "A1") gives "A1".
    ''' </summary>
    Private Shared Function FirstText(ParamArray values() As Object) As String
        If values Is Nothing Then
            Return String.Empty
        End If
        For Each value As Object In values
            Dim text As String = LanriDex.ValueParse.ToStr(value, "")
            If Not String.IsNullOrWhiteSpace(text) Then
                Return text
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' One named condition with two texts, stored in sc_doc_terms as name, condition_en_details and
    ''' condition_ar_details.
    ''' </summary>
    Public Class PurchaseOrderTerm

        Public Property Name As String
        Public Property ConditionEnDetails As String
        Public Property ConditionArDetails As String

    End Class

    ''' <summary>
    ''' Carries what the save needs beyond the document model: the header's delivery, freight and
    ''' source-reference texts, the terms to store, and whether positive line TranIds are written
    ''' back exactly.
    ''' </summary>
    Public Class PurchaseOrderSaveContext

        Public Property DeliveryMethod As String
        Public Property FreightBy As String
        Public Property FreightDetail As String
        Public Property FromDocRef As String
        Public Property PreserveTransactionIds As Boolean
        Public Property Terms As List(Of PurchaseOrderTerm)

        ''' <summary>
        ''' Terms starts as an empty list so callers can add to it at once. SaveTerms treats an
        ''' empty list and Nothing alike, deleting the existing terms and inserting none.
        ''' </summary>
        Public Sub New()
            Terms = New List(Of PurchaseOrderTerm)()
        End Sub

    End Class

    ''' <summary>
    ''' What Load returns: the mapped document, its terms, the header's TRN, and the four header
    ''' texts that SaveHeader takes from PurchaseOrderSaveContext.
    ''' </summary>
    Public Class PurchaseOrderLoadResult

        Public Property Document As LanriDex.DocumentMasterModel
        Public Property Terms As List(Of PurchaseOrderTerm)
        Public Property HeaderTrn As Integer
        Public Property DeliveryMethod As String
        Public Property FreightBy As String
        Public Property FreightDetail As String
        Public Property FromDocRef As String

        ''' <summary>
        ''' Terms starts empty; Load replaces it with the list from MapTerms, which is never
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            Terms = New List(Of PurchaseOrderTerm)()
        End Sub

    End Class

End Class
