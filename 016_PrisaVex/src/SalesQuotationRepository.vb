' Reads and writes quotation documents of type "QU", which are spread over a header row in
' SO_SO_HEADER, line rows in SO_SO_DETAIL and text conditions in sc_doc_terms. Load runs three
' queries on one connection. It maps the header and line tables into a DocumentMasterModel and the
' condition rows into a term list, and returns Nothing when no header matches or any step fails.
' Save works inside one SqlTransaction in a fixed order: assign a reference if needed, upsert the
' header, delete and reinsert the lines, delete and reinsert the terms, then write a user log
' entry and commit. Each database step tags a failing exception with its step name, SQL text and
' parameter values, and the error helpers turn these into a report that is logged and passed to
' Code.MsgBox.
Imports LanriDex
Imports System.Data.SqlClient
Imports System.Text

''' <summary>
''' Every member is Shared and the constructor is private, so callers reach the class only through
''' Load and Save, and no state is kept between calls.
''' </summary>
Public NotInheritable Class SalesQuotationRepository

    ''' <summary>
    ''' Used as the type filter in the header, batch and term queries and as the type written by
    ''' Save. Save also forces it onto the model, so the repository only reads and writes quotations
    ''' whatever docType the caller set.
    ''' </summary>
    Private Const DefaultDocType As String = "QU"

    ''' <summary>
    ''' Private so the class cannot be instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "Public Contracts"

    ''' <summary>
    ''' Result of Load: the mapped document plus header values that DocumentMasterModel does not
    ''' carry, namely LPO reference, source document, customer country and header TRN. Terms starts
    ''' as an empty list.
    ''' </summary>
    Public Class SalesQuotationLoadResult
        Public Property Document As DocumentMasterModel
        Public Property Terms As New List(Of SalesQuotationTerm)
        ''' <summary>
        ''' Header TRN column value, 0 when the column is absent or null.
        ''' </summary>
        Public Property HeaderTrn As Integer
        Public Property LpoRef As String
        Public Property FromDocRef As String
        ''' <summary>
        ''' Taken from the joined cust_master row rather than the header, so it is empty when the
        ''' header's customer code has no master match.
        ''' </summary>
        Public Property Country As String
    End Class

    ''' <summary>
    ''' Caller-supplied values that Save writes alongside the document. Save substitutes a new empty
    ''' instance when Nothing is passed.
    ''' </summary>
    Public Class SalesQuotationSaveContext
        Public Property LpoRef As String
        Public Property FromDocRef As String
        ''' <summary>
        ''' When True, lines whose TranId is above zero are reinserted with that same TRN through
        ''' IDENTITY_INSERT instead of receiving new identity values.
        ''' </summary>
        Public Property PreserveTransactionIds As Boolean
        ''' <summary>
        ''' Replaces the document's stored terms in full; an empty list leaves the document with no
        ''' terms after Save, because SaveTerms deletes before it inserts.
        ''' </summary>
        Public Property Terms As New List(Of SalesQuotationTerm)
    End Class

    ''' <summary>
    ''' One named condition with English and Arabic texts, stored as one sc_doc_terms row.
    ''' </summary>
    Public Class SalesQuotationTerm
        Public Property Name As String
        Public Property ConditionEnDetails As String
        Public Property ConditionArDetails As String
    End Class

#End Region

#Region "Public API"

    ''' <summary>
    ''' Returns Nothing for a blank reference, for a reference with no quotation header, and after
    ''' any failure, in which case the error has already been logged and shown; the return value
    ''' alone does not tell these cases apart.
    ''' </summary>
    Public Shared Function Load(docRef As String) As SalesQuotationLoadResult
        If String.IsNullOrWhiteSpace(docRef) Then Return Nothing

        ' Trimmed once and reused as the parameter for all three queries, so " Q1 " and "Q1" load
        ' the same document.
        Dim ref As String = docRef.Trim()
        ' Filled one per query; the header table decides whether the other two are read at all.
        Dim headerDt As New DataTable()
        Dim detailsDt As New DataTable()
        Dim termsDt As New DataTable()

        Try
            ' One connection serves all three queries. The header query runs first because the
            ' detail and term queries are skipped when it finds nothing.
            Using con As SqlConnection = Code.GetConnection(60)
                Using cmd As SqlCommand = con.CreateCommand()
                    ' A timeout of zero removes the limit, so a blocked query waits until the
                    ' server answers.
                    cmd.CommandTimeout = 0
                    cmd.CommandType = CommandType.Text
                    ' The customer join is a left join, so a header whose CUST_CODE has no
                    ' cust_master row still loads; its customer columns come back null and are
                    ' later mapped to empty strings.
                    cmd.CommandText =
                        "SELECT h.*, c.EMAIL, c.price_list AS customer_price_list, c.CURR AS customer_curr, c.country AS customer_country" & vbLf &
                        "FROM [dbo].[SO_SO_HEADER] AS h" & vbLf &
                        "LEFT OUTER JOIN [dbo].[cust_master] AS c ON c.CODE = h.CUST_CODE" & vbLf &
                        "WHERE h.DOC_REF = @DOC_REF AND h.DOC_TYPE = @DOC_TYPE;"

                    cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ref
                    cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType

                    Try
                        Using da As New SqlDataAdapter(cmd)
                            ' The adapter wraps cmd as its SelectCommand, so this sets the same
                            ' unlimited timeout on the same command.
                            da.SelectCommand.CommandTimeout = 0
                            da.Fill(headerDt)
                        End Using
                    Catch ex As Exception
                        ' Records the step, SQL and parameters on the exception before rethrowing,
                        ' so the outer catch can report which of the three queries failed.
                        AttachCommandContext(ex, "Load Sales Quotation header", cmd)
                        Throw
                    End Try
                End Using

                ' Returning inside the Using still disposes the connection; no result object is
                ' built for a missing quotation.
                If headerDt.Rows.Count = 0 Then Return Nothing

                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.CommandTimeout = 0
                    cmd.CommandType = CommandType.Text
                    ' Lines are matched by DOC_REF alone, while the batch subqueries also require
                    ' the quotation type. Each batch column takes at most one matching
                    ' sc_batch_item_trans row through TOP (1), so a line with several batch rows
                    ' reports only one. item_name and item_ar_name fall back to the stored
                    ' ITEM_DESCR when the item master has no row or a null name, and stock_type
                    ' falls back to an empty string.
                    cmd.CommandText =
                        "SELECT d.TRN, d.LINE_TYPE, d.LOCN_CODE, d.ITEM_CODE," & vbLf &
                        "       ISNULL(m.NAME, d.ITEM_DESCR) AS item_name," & vbLf &
                        "       ISNULL(m.ar_descr, d.ITEM_DESCR) AS item_ar_name," & vbLf &
                        "       ISNULL(m.Stock_type, '') AS stock_type," & vbLf &
                        "       d.ITEM_DESCR, d.ITEM_UNIT, d.ITEM_QTY, d.ITEM_FACTOR," & vbLf &
                        "       d.ITEM_PRICE, d.LOC_TOT_AMT, d.FOR_TOT_AMT, d.ITEM_PRICE_FOR," & vbLf &
                        "       d.DISC_AMT, d.DISC_PERC, d.total_line_discount," & vbLf &
                        "       d.vat_amt, d.barcode, d.item_cost, d.total_cost," & vbLf &
                        "       d.taxHeaderID, d.taxPercentage, d.taxList, d.taxValues, d.vatCategory," & vbLf &
                        "       d.comment, d.local_price, d.from_doc_ref, d.from_trn, d.package_trn," & vbLf &
                        "       u.enName AS unit_en_name, u.arName AS unit_ar_name," & vbLf &
                        "       ISNULL((SELECT TOP (1) bt.batch_ref" & vbLf &
                        "                 FROM [dbo].[sc_batch_item_trans] AS bt" & vbLf &
                        "                WHERE bt.tranid = d.TRN" & vbLf &
                        "                  AND bt.doc_ref = d.DOC_REF" & vbLf &
                        "                  AND bt.doc_type = @DOC_TYPE), '') AS batch_ref," & vbLf &
                        "       (SELECT TOP (1) bm.expire_date" & vbLf &
                        "          FROM [dbo].[sc_batch_item_trans] AS bt" & vbLf &
                        "          INNER JOIN [dbo].[sc_batch_item_master] AS bm" & vbLf &
                        "                  ON bm.batch_ref = bt.batch_ref" & vbLf &
                        "                 AND bm.item_code = d.ITEM_CODE" & vbLf &
                        "         WHERE bt.tranid = d.TRN" & vbLf &
                        "           AND bt.doc_ref = d.DOC_REF" & vbLf &
                        "           AND bt.doc_type = @DOC_TYPE) AS expire_date," & vbLf &
                        "       (SELECT TOP (1) bm.production_date" & vbLf &
                        "          FROM [dbo].[sc_batch_item_trans] AS bt" & vbLf &
                        "          INNER JOIN [dbo].[sc_batch_item_master] AS bm" & vbLf &
                        "                  ON bm.batch_ref = bt.batch_ref" & vbLf &
                        "                 AND bm.item_code = d.ITEM_CODE" & vbLf &
                        "         WHERE bt.tranid = d.TRN" & vbLf &
                        "           AND bt.doc_ref = d.DOC_REF" & vbLf &
                        "           AND bt.doc_type = @DOC_TYPE) AS production_date" & vbLf &
                        "FROM [dbo].[SO_SO_DETAIL] AS d" & vbLf &
                        "LEFT OUTER JOIN [dbo].[SC_MAST] AS m ON m.code = d.ITEM_CODE" & vbLf &
                        "LEFT OUTER JOIN [dbo].[SC_UNIT] AS u ON u.code = d.ITEM_UNIT" & vbLf &
                        "WHERE d.DOC_REF = @DOC_REF" & vbLf &
                        "ORDER BY d.TRN;"

                    ' Same two parameters as the header query; here @DOC_TYPE is used only inside
                    ' the batch subqueries.
                    cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ref
                    cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType

                    Try
                        Using da As New SqlDataAdapter(cmd)
                            da.SelectCommand.CommandTimeout = 0
                            da.Fill(detailsDt)
                        End Using
                    Catch ex As Exception
                        AttachCommandContext(ex, "Load Sales Quotation detail rows", cmd)
                        Throw
                    End Try
                End Using

                ' Runs on the same open connection after the line query.
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.CommandTimeout = 0
                    cmd.CommandType = CommandType.Text
                    ' Terms are read for every branch_code, ordered by name, while SaveTerms
                    ' deletes and writes only the document's own branch.
                    cmd.CommandText =
                        "SELECT doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code" & vbLf &
                        "FROM [dbo].[sc_doc_terms]" & vbLf &
                        "WHERE doc_ref = @DOC_REF AND doc_type = @DOC_TYPE" & vbLf &
                        "ORDER BY name;"

                    cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ref
                    cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType

                    Try
                        Using da As New SqlDataAdapter(cmd)
                            da.SelectCommand.CommandTimeout = 0
                            da.Fill(termsDt)
                        End Using
                    Catch ex As Exception
                        AttachCommandContext(ex, "Load Sales Quotation terms", cmd)
                        Throw
                    End Try
                End Using
            End Using

            ' Mapping runs after the connection is closed and works only on the filled tables. A
            ' mapping exception still lands in the catch below and turns into Nothing.
            Dim result As New SalesQuotationLoadResult
            ' Only the first header row is used; if several headers share the reference and type,
            ' the rest are ignored.
            result.Document = MapDocument(headerDt.Rows(0), detailsDt)
            result.Terms = MapTerms(termsDt)
            ' These columns come from h.* or the join, so ColumnValue's fallback covers a schema
            ' without them; for example, with no lpo_ref column LpoRef becomes "".
            result.HeaderTrn = ValueParse.ToInt(ColumnValue(headerDt.Rows(0), "TRN", 0), 0)
            result.LpoRef = ValueParse.ToStr(ColumnValue(headerDt.Rows(0), "lpo_ref", ""), "")
            result.FromDocRef = ValueParse.ToStr(ColumnValue(headerDt.Rows(0), "from_doc_ref", ""), "")
            result.Country = ValueParse.ToStr(ColumnValue(headerDt.Rows(0), "customer_country", ""), "")

            Return result

        Catch ex As Exception
            ShowLoadError(ex, ref)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True after the commit, and False after a failure that has been rolled back, logged
    ''' and shown; only a null doc throws to the caller. The doc is changed in place: its docType, a
    ''' generated docRef, a missing entityMaster or items list, and the TranId of each inserted
    ''' line.
    ''' </summary>
    Public Shared Function Save(doc As DocumentMasterModel, context As SalesQuotationSaveContext) As Boolean
        If doc Is Nothing Then Throw New ArgumentNullException("doc")
        ' A missing context means no LPO reference, no source document, new TRN values and no
        ' terms.
        If context Is Nothing Then context = New SalesQuotationSaveContext()
        If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster()
        ' Forced so that the saved rows, the error report and the log entry always describe a
        ' quotation, whatever the caller passed.
        doc.docType = DefaultDocType
        If doc.items Is Nothing Then doc.items = New List(Of BillTransaction)()

        ' The connection and transaction are shared by every step below. Each helper sets
        ' cmd.Transaction = trn, because SqlClient refuses to run a command without it while the
        ' connection has a pending local transaction.
        Using con As SqlConnection = Code.GetConnection(60)
            Using trn As SqlTransaction = con.BeginTransaction()
                Try
                    Dim docRef As String = ValueParse.ToStr(doc.docRef, "").Trim()

                    ' A new reference is generated only when the caller left docRef blank.
                    ' Otherwise the existing reference is reused, and the header upsert then
                    ' updates the matching row when one exists.
                    If String.IsNullOrWhiteSpace(docRef) Then
                        Using cmdID As SqlCommand = con.CreateCommand()
                            cmdID.Transaction = trn
                            Try
                                ' The command handed to Code.Auto_Generate is already enlisted in
                                ' trn.
                                docRef = ValueParse.ToStr(Code.Auto_Generate(cmdID, DefaultDocType), "").Trim()
                            Catch ex As Exception
                                AttachCommandContext(ex, "Generate Sales Quotation document reference", cmdID)
                                Throw
                            End Try
                        End Using
                    End If

                    ' Stops the save before any row is written under a blank reference.
                    If String.IsNullOrWhiteSpace(docRef) Then Throw New ApplicationException("Sales Quotation document reference was not generated.")

                    ' Written back before the helpers run because each of them reads doc.docRef.
                    ' The caller therefore sees the generated reference even if a later step
                    ' fails.
                    doc.docRef = docRef

                    ' Order matters. The header is upserted first, lines and terms are then
                    ' rebuilt from scratch, and the log entry comes last, all inside trn, so a
                    ' failure at any step undoes the earlier ones.
                    SaveHeader(con, trn, doc, context)
                    SaveItems(con, trn, doc, context.PreserveTransactionIds)
                    SaveTerms(con, trn, doc, context)
                    WriteUserLog(con, trn, doc)

                    trn.Commit()
                    Return True

                Catch ex As Exception
                    ' Rollback errors are swallowed, so the error reported is the one that failed
                    ' the save and not a secondary failure of the rollback.
                    Try
                        trn.Rollback()
                    Catch
                    End Try
                    ShowSaveError(ex, doc)
                    Return False
                End Try
            End Using
        End Using
    End Function

#End Region

#Region "Mapping"

    ''' <summary>
    ''' ColumnValue supplies the given fallback for a missing or null column; for example, a null
    ''' RATE gives 1 and a null status gives "O". Dates cascade: a null DOC_DATE becomes today, a
    ''' null LPO_DATE takes the document date, and a null DUEDATE takes the LPO date.
    ''' </summary>
    Private Shared Function MapDocument(header As DataRow, details As DataTable) As DocumentMasterModel
        Dim docDate As DateTime = ValueParse.ToDate(ColumnValue(header, "DOC_DATE", DateTime.Today), DateTime.Today).Value
        Dim lpoDate As DateTime = ValueParse.ToDate(ColumnValue(header, "LPO_DATE", docDate), docDate).Value

        Dim model As New DocumentMasterModel With {
            .docRef = ValueParse.ToStr(ColumnValue(header, "DOC_REF", ""), ""),
            .docType = DefaultDocType,
            .docDate = docDate,
            .dueDate = ValueParse.ToDate(ColumnValue(header, "DUEDATE", lpoDate), lpoDate).Value,
            .lpoDate = lpoDate,
            .currencyCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "CURR", Code.Default_Currency_Code), ""), Code.Default_Currency_Code),
            .currencyRate = ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "RATE", Decimal.One), ""), Decimal.One),
            .branchCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "branch_code", Code.Branch_Code), ""), Code.Branch_Code),
            .InvCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "locn_code", Code.Default_Location_Code), ""), Code.Default_Location_Code),
            .PriceListCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "Price_code", Code.Default_Price_List_code), ""), Code.Default_Price_List_code),
            .status = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "status", "O"), ""), "O"),
            .Remarks = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "ANAL1", ""), ""), ""),
            .otherRef = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "cust_ref", ""), ""), ""),
            .DiscountAmount = ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "DISC_AMT", Decimal.Zero), ""), Decimal.Zero),
            .VatAmount = ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "vat_amt", Decimal.Zero), ""), Decimal.Zero),
            .NetAmount = ValueParse.ToDec(mycon.IsNull(ColumnValue(header, "BASE_AMT", Decimal.Zero), ""), Decimal.Zero),
            .userID = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "USR", Code.usr_id), ""), Code.usr_id),
            .entityMaster = New CustomerMaster With {
                .CustomerCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "CUST_CODE", ""), ""), ""),
                .Name = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "CUST_NAME", ""), ""), ""),
                .Tel = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "TEL", ""), ""), ""),
                .Mobile = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "MOBILE", ""), ""), ""),
                .MainAddress = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "ADDRESS", ""), ""), ""),
                .Email = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "EMAIL", ""), ""), ""),
                .PriceList = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "customer_price_list", ""), ""), ""),
                .defaultCurrency = ValueParse.ToStr(mycon.IsNull(ColumnValue(header, "customer_curr", ""), ""), "")
            },
            .items = New List(Of BillTransaction)()
        }

        ' Adds one BillTransaction per detail row, in the query's TRN order, and gives every line
        ' the header's docRef.
        If details IsNot Nothing Then
            For Each r As DataRow In details.Rows
                ' UnitPrice prefers ITEM_PRICE_FOR and uses ITEM_PRICE only when that is null.
                ' NetPrice prefers FOR_TOT_AMT over LOC_TOT_AMT, and Discount prefers
                ' total_line_discount over the per-unit DISC_AMT. Expiry and production dates stay
                ' Nothing when no batch row matched.
                model.items.Add(New BillTransaction With {
                    .docRef = model.docRef,
                    .TranType = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "LINE_TYPE", "S"), ""), "S"),
                    .TranId = ValueParse.ToInt(mycon.IsNull(ColumnValue(r, "TRN", 0), ""), 0),
                    .ItemCode = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "ITEM_CODE", ""), ""), ""),
                    .ItemEnName = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "item_name", ColumnValue(r, "ITEM_DESCR", "")), ""), ""),
                    .ItemArName = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "item_ar_name", ColumnValue(r, "ITEM_DESCR", "")), ""), ""),
                    .Unit = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "ITEM_UNIT", "PCS"), ""), "PCS"),
                    .Qty = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "ITEM_QTY", Decimal.Zero), ""), Decimal.Zero),
                    .Factor = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "ITEM_FACTOR", Decimal.One), ""), Decimal.One),
                    .UnitPrice = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "ITEM_PRICE_FOR", ColumnValue(r, "ITEM_PRICE", Decimal.Zero)), ""), Decimal.Zero),
                    .NetPrice = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "FOR_TOT_AMT", ColumnValue(r, "LOC_TOT_AMT", Decimal.Zero)), ""), Decimal.Zero),
                    .Discount = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "total_line_discount", ColumnValue(r, "DISC_AMT", Decimal.Zero)), ""), Decimal.Zero),
                    .VatAmt = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "vat_amt", Decimal.Zero), ""), Decimal.Zero),
                    .Barcode = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "barcode", ""), ""), ""),
                    .Cost = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "item_cost", Decimal.Zero), ""), Decimal.Zero),
                    .TaxHeaderId = ValueParse.ToInt(mycon.IsNull(ColumnValue(r, "taxHeaderID", 0), ""), 0),
                    .TaxPercentage = ValueParse.ToDec(mycon.IsNull(ColumnValue(r, "taxPercentage", Decimal.Zero), ""), Decimal.Zero),
                    .TaxList = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "taxList", ""), ""), ""),
                    .TaxValues = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "taxValues", ""), ""), ""),
                    .vatCategory = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "vatCategory", ""), ""), ""),
                    .itemNote = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "comment", ""), ""), ""),
                    .ItemType = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "stock_type", ""), ""), ""),
                    .BatchRef = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "batch_ref", ""), ""), ""),
                    .expDate = NullableDate(r, "expire_date"),
                    .proDate = NullableDate(r, "production_date"),
                    .fromDocRef = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "from_doc_ref", ""), ""), ""),
                    .fromTranID = ValueParse.ToInt(mycon.IsNull(ColumnValue(r, "from_trn", 0), ""), 0),
                    .enUnitName = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "unit_en_name", ""), ""), ""),
                    .arUnitName = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "unit_ar_name", ""), ""), "")
                })
            Next
        End If

        Return model
    End Function

    ''' <summary>
    ''' Returns an empty list rather than Nothing, so callers can enumerate result.Terms directly.
    ''' </summary>
    Private Shared Function MapTerms(table As DataTable) As List(Of SalesQuotationTerm)
        Dim list As New List(Of SalesQuotationTerm)()
        If table Is Nothing Then Return list

        ' Keeps the name order from the query; null columns become empty strings.
        For Each r As DataRow In table.Rows
            list.Add(New SalesQuotationTerm With {
                .Name = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "name", ""), ""), ""),
                .ConditionEnDetails = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "condition_en_details", ""), ""), ""),
                .ConditionArDetails = ValueParse.ToStr(mycon.IsNull(ColumnValue(r, "condition_ar_details", ""), ""), "")
            })
        Next

        Return list
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' One batch chooses between insert and update with IF NOT EXISTS on DOC_REF and DOC_TYPE, so
    ''' the same call serves new and edited quotations. The insert stamps CREATE_DATE and the update
    ''' stamps modifiy_date with the server clock, and the update leaves CREATE_DATE untouched.
    ''' </summary>
    Private Shared Sub SaveHeader(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel, context As SalesQuotationSaveContext)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            cmd.CommandText =
                "IF NOT EXISTS (SELECT 1 FROM [dbo].[SO_SO_HEADER] WHERE DOC_REF = @DOC_REF AND DOC_TYPE = @DOC_TYPE)" & vbLf &
                "BEGIN" & vbLf &
                "    INSERT INTO [dbo].[SO_SO_HEADER]" & vbLf &
                "    (" & vbLf &
                "        lpo_ref, branch_code, from_doc_ref, status, COMPANY, DOC_REF, DOC_TYPE, DOC_DATE," & vbLf &
                "        CUST_CODE, CUST_NAME, TEL, MOBILE, ADDRESS," & vbLf &
                "        Term_code, Price_code, locn_code, cust_ref, cust_Date," & vbLf &
                "        LPO_NO, LPO_DATE, CURR, RATE, CUST_AMT, BASE_AMT, DUEDATE," & vbLf &
                "        TRAN_AMT, DISC_AMT, DISC_PER, ANAL1, ANAL2, ANAL3," & vbLf &
                "        USR, ROLE, CREATE_DATE, Loc_curr, vat_amt" & vbLf &
                "    )" & vbLf &
                "    VALUES" & vbLf &
                "    (" & vbLf &
                "        @lpo_ref, @branch_code, @from_doc_ref, @status, @COMPANY, @DOC_REF, @DOC_TYPE, @DOC_DATE," & vbLf &
                "        @CUST_CODE, @CUST_NAME, @TEL, @MOBILE, @ADDRESS," & vbLf &
                "        @Term_code, @Price_code, @locn_code, @cust_ref, @cust_Date," & vbLf &
                "        @LPO_NO, @LPO_DATE, @CURR, @RATE, @CUST_AMT, @BASE_AMT, @DUEDATE," & vbLf &
                "        @TRAN_AMT, @DISC_AMT, @DISC_PER, @ANAL1, @ANAL2, @ANAL3," & vbLf &
                "        @USR, @ROLE, GETDATE(), @Loc_curr, @vat_amt" & vbLf &
                "    )" & vbLf &
                "END" & vbLf &
                "ELSE" & vbLf &
                "BEGIN" & vbLf &
                "    UPDATE [dbo].[SO_SO_HEADER] SET" & vbLf &
                "        lpo_ref = @lpo_ref," & vbLf &
                "        branch_code = @branch_code," & vbLf &
                "        from_doc_ref = @from_doc_ref," & vbLf &
                "        status = @status," & vbLf &
                "        COMPANY = @COMPANY," & vbLf &
                "        DOC_TYPE = @DOC_TYPE," & vbLf &
                "        DOC_DATE = @DOC_DATE," & vbLf &
                "        CUST_CODE = @CUST_CODE," & vbLf &
                "        CUST_NAME = @CUST_NAME," & vbLf &
                "        TEL = @TEL," & vbLf &
                "        MOBILE = @MOBILE," & vbLf &
                "        ADDRESS = @ADDRESS," & vbLf &
                "        Term_code = @Term_code," & vbLf &
                "        Price_code = @Price_code," & vbLf &
                "        locn_code = @locn_code," & vbLf &
                "        cust_ref = @cust_ref," & vbLf &
                "        cust_Date = @cust_Date," & vbLf &
                "        LPO_NO = @LPO_NO," & vbLf &
                "        LPO_DATE = @LPO_DATE," & vbLf &
                "        CURR = @CURR," & vbLf &
                "        RATE = @RATE," & vbLf &
                "        CUST_AMT = @CUST_AMT," & vbLf &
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
                "        Loc_curr = @Loc_curr," & vbLf &
                "        vat_amt = @vat_amt," & vbLf &
                "        modifiy_date = GETDATE()" & vbLf &
                "    WHERE DOC_REF = @DOC_REF AND DOC_TYPE = @DOC_TYPE" & vbLf &
                "END"

            ' Save has already replaced a null entityMaster; this repeats that default for the
            ' helper itself.
            Dim customer As CustomerMaster = doc.entityMaster
            If customer Is Nothing Then customer = New CustomerMaster()

            ' A non-positive rate is stored as 1, e.g. 0 or -2 become 1, so RATE is written above
            ' zero.
            Dim rate As Decimal = ValueParse.ToDec(doc.currencyRate, Decimal.One)
            If rate <= Decimal.Zero Then rate = Decimal.One

            ' DateTime.MinValue marks an unset date on the model. An unset document date becomes
            ' today, and unset due and LPO dates take the document date, so a model with only
            ' docDate set writes that date into DUEDATE, LPO_DATE and cust_Date.
            Dim docDate As DateTime = doc.docDate
            If docDate = DateTime.MinValue Then docDate = DateTime.Today

            Dim dueDate As DateTime = doc.dueDate
            If dueDate = DateTime.MinValue Then dueDate = docDate

            Dim lpoDate As DateTime = doc.lpoDate
            If lpoDate = DateTime.MinValue Then lpoDate = docDate

            ' lpo_ref and from_doc_ref come from the context, not the model, so saving an existing
            ' quotation with an empty context clears them.
            cmd.Parameters.Add("@lpo_ref", SqlDbType.NVarChar, 100).Value = ValueParse.ToStr(context.LpoRef, "")
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            cmd.Parameters.Add("@from_doc_ref", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(context.FromDocRef, "")
            ' An empty status defaults to "O", the same default MapDocument uses on load.
            cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = ValueParse.ToStr(doc.status, "O")
            cmd.Parameters.Add("@COMPANY", SqlDbType.VarChar, 10).Value = "01"
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
            cmd.Parameters.Add("@DOC_DATE", SqlDbType.DateTime).Value = docDate
            cmd.Parameters.Add("@CUST_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(customer.CustomerCode, "")
            cmd.Parameters.Add("@CUST_NAME", SqlDbType.NVarChar, 250).Value = ValueParse.ToStr(customer.Name, "")
            cmd.Parameters.Add("@TEL", SqlDbType.NVarChar, 50).Value = ValueParse.ToStr(customer.Tel, "")
            cmd.Parameters.Add("@MOBILE", SqlDbType.NVarChar, 50).Value = ValueParse.ToStr(customer.Mobile, "")
            ' CustomerAddress prefers FullAddress over MainAddress, while MapDocument fills only
            ' MainAddress from ADDRESS.
            cmd.Parameters.Add("@ADDRESS", SqlDbType.NVarChar, 1000).Value = CustomerAddress(customer)
            ' Term_code, LPO_NO, ANAL2, ANAL3 and DISC_PER are written as empty or zero on every
            ' save, so the update also resets them on an existing header.
            cmd.Parameters.Add("@Term_code", SqlDbType.VarChar, 50).Value = ""
            cmd.Parameters.Add("@Price_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            cmd.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            cmd.Parameters.Add("@cust_ref", SqlDbType.NVarChar, 100).Value = ValueParse.ToStr(doc.otherRef, "")
            ' cust_Date and LPO_DATE both receive the same LPO date.
            cmd.Parameters.Add("@cust_Date", SqlDbType.DateTime).Value = lpoDate
            cmd.Parameters.Add("@LPO_NO", SqlDbType.NVarChar, 100).Value = ""
            cmd.Parameters.Add("@LPO_DATE", SqlDbType.DateTime).Value = lpoDate
            cmd.Parameters.Add("@CURR", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code)
            cmd.Parameters.Add("@RATE", SqlDbType.Decimal).Value = rate
            ' CUST_AMT and BASE_AMT both take NetAmount; TRAN_AMT is NetAmount minus VatAmount,
            ' floored at zero.
            cmd.Parameters.Add("@CUST_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.NetAmount, Decimal.Zero)
            cmd.Parameters.Add("@BASE_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.NetAmount, Decimal.Zero)
            cmd.Parameters.Add("@DUEDATE", SqlDbType.DateTime).Value = dueDate
            cmd.Parameters.Add("@TRAN_AMT", SqlDbType.Decimal).Value = HeaderTransactionAmount(doc)
            cmd.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.DiscountAmount, Decimal.Zero)
            cmd.Parameters.Add("@DISC_PER", SqlDbType.Decimal).Value = Decimal.Zero
            ' Size -1 maps the parameter to nvarchar(max), so long remarks are not cut by the
            ' parameter size.
            cmd.Parameters.Add("@ANAL1", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(doc.Remarks, "")
            cmd.Parameters.Add("@ANAL2", SqlDbType.NVarChar, 250).Value = ""
            cmd.Parameters.Add("@ANAL3", SqlDbType.NVarChar, 250).Value = ""
            cmd.Parameters.Add("@USR", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.userID, Code.usr_id)
            ' The role comes from Code.role, not from the document, so it reflects the session
            ' doing the save.
            cmd.Parameters.Add("@ROLE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Code.role, "")
            cmd.Parameters.Add("@Loc_curr", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Code.Default_Currency_Code, "")
            cmd.Parameters.Add("@vat_amt", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.VatAmount, Decimal.Zero)

            Try
                ' A count of zero means neither branch of the IF touched a row. This is raised as
                ' an error, so the whole save rolls back.
                If cmd.ExecuteNonQuery() = 0 Then Throw New ApplicationException("SO_SO_HEADER was not inserted or updated for Sales Quotation.")
            Catch ex As Exception
                AttachCommandContext(ex, "Save Sales Quotation header", cmd)
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Lines are replaced, not merged. Every existing detail and serial row for the reference is
    ''' deleted and the valid lines are inserted again, so lines dropped from doc.items disappear,
    ''' and kept lines get new TRN values unless preserveTransactionIds applies.
    ''' </summary>
    Private Shared Sub SaveItems(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel, preserveTransactionIds As Boolean)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            ' Both deletes match on DOC_REF alone, without a document type, and run as one command
            ' before any insert.
            cmd.CommandText = "DELETE FROM [dbo].[SO_SO_DETAIL] WHERE DOC_REF = @DOC_REF; DELETE FROM [dbo].[so_in_serials] WHERE DOC_REF = @DOC_REF;"
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")

            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Delete existing Sales Quotation detail rows", cmd)
                Throw
            End Try
        End Using

        ' With no items the quotation ends up with no lines at all, because the delete has already
        ' run.
        If doc.items Is Nothing Then Return

        ' Each line is inserted with its own command, in list order.
        For Each it As BillTransaction In doc.items
            ' Lines without an item code or unit, or with zero quantity, are skipped without
            ' failing the save.
            If Not IsValidLine(it) Then Continue For

            ' An explicit TRN is used only when preservation is requested and the line already has
            ' a positive id. New lines with TranId 0 still take an identity value even when
            ' preservation is on.
            Dim includeTranId As Boolean = preserveTransactionIds AndAlso it.TranId > 0
            ' IDENTITY_INSERT is switched on per line and switched off again in Finally, so the
            ' setting goes back off even when the insert throws.
            If includeTranId Then SetIdentityInsert(con, trn, True)

            Try
                SaveItem(con, trn, doc, it, includeTranId)
            Finally
                If includeTranId Then SetIdentityInsert(con, trn, False)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Inserts one line and writes the identity returned by SCOPE_IDENTITY back to it.TranId, so
    ''' after Save the caller's lines carry their stored TRN values. The TRN column and parameter
    ''' appear in the SQL only when includeTranId is set.
    ''' </summary>
    Private Shared Sub SaveItem(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel, it As BillTransaction, includeTranId As Boolean)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            ' item_cost is not taken from the line: it is the item master's AVG_COST at save time,
            ' or 0 when the item code has no master row.
            cmd.CommandText =
                "DECLARE @cost decimal(18,6);" & vbLf &
                "SET @cost = ISNULL((SELECT TOP (1) AVG_COST FROM [dbo].[SC_MAST] WHERE CODE = @ITEM_CODE), 0);" & vbLf & vbLf &
                "INSERT INTO [dbo].[SO_SO_DETAIL]" & vbLf &
                "(" & vbLf &
                "    total_line_discount, item_cost, DOC_REF, LINE_TYPE, LOCN_CODE," & vbLf &
                "    ITEM_CODE, ITEM_DESCR, ITEM_UNIT, ITEM_QTY, ITEM_FACTOR," & vbLf &
                "    DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT," & vbLf &
                "    ITEM_PRICE_FOR, ITEM_PRICE, disc_amt_loc, single_price," & vbLf &
                "    barcode, vat_amt, comment, local_price" & If(includeTranId, ", TRN", "") & ", from_doc_ref, from_trn, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory" & vbLf &
                ")" & vbLf &
                "VALUES" & vbLf &
                "(" & vbLf &
                "    @total_line_discount, @cost, @DOC_REF, @LINE_TYPE, @LOCN_CODE," & vbLf &
                "    @ITEM_CODE, @ITEM_DESCR, @ITEM_UNIT, @ITEM_QTY, @FACTOR," & vbLf &
                "    @DISC_AMT, @DISC_PERC, @LOC_TOT_AMT, @FOR_TOT_AMT," & vbLf &
                "    @ITEM_PRICE_FOR, @ITEM_PRICE, @disc_amt_loc, @single_price," & vbLf &
                "    @barcode, @vat_amt, @comment, @local_price" & If(includeTranId, ", @TRN", "") & ", @from_doc_ref, @from_trn, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory" & vbLf &
                ");" & vbLf &
                "SELECT CONVERT(int, SCOPE_IDENTITY());"

            Dim qty As Decimal = ValueParse.ToDec(it.Qty, Decimal.Zero)
            Dim discount As Decimal = ValueParse.ToDec(it.Discount, Decimal.Zero)
            ' DISC_AMT stores a per-unit discount derived from the line total. A total discount of
            ' 30 on quantity 4 stores 7.5, while total_line_discount keeps 30. A zero quantity
            ' gives 0 instead of dividing by zero.
            Dim unitDiscount As Decimal = If(qty <> Decimal.Zero, discount / qty, Decimal.Zero)
            ' A non-positive or unset factor is stored as 1.
            Dim factor As Decimal = ValueParse.ToDec(it.Factor, Decimal.One)
            If factor <= Decimal.Zero Then factor = Decimal.One

            cmd.Parameters.Add("@total_line_discount", SqlDbType.Decimal).Value = discount
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            cmd.Parameters.Add("@LINE_TYPE", SqlDbType.VarChar, 1).Value = ValueParse.ToStr(it.TranType, "S")
            cmd.Parameters.Add("@LOCN_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            cmd.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(it.ItemCode, "")
            cmd.Parameters.Add("@ITEM_DESCR", SqlDbType.NVarChar, 250).Value = ItemDescription(it)
            cmd.Parameters.Add("@ITEM_UNIT", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(it.Unit, "")
            cmd.Parameters.Add("@ITEM_QTY", SqlDbType.Decimal).Value = qty
            cmd.Parameters.Add("@FACTOR", SqlDbType.Decimal).Value = factor
            cmd.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = unitDiscount
            cmd.Parameters.Add("@DISC_PERC", SqlDbType.Decimal).Value = ValueParse.ToDec(it.DiscountPercentage, Decimal.Zero)
            ' LOC_TOT_AMT, FOR_TOT_AMT and single_price all receive NetPrice, and ITEM_PRICE,
            ' ITEM_PRICE_FOR and local_price all receive UnitPrice, so each group carries one
            ' value whatever the header rate.
            cmd.Parameters.Add("@LOC_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, Decimal.Zero)
            cmd.Parameters.Add("@FOR_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, Decimal.Zero)
            cmd.Parameters.Add("@ITEM_PRICE_FOR", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, Decimal.Zero)
            cmd.Parameters.Add("@ITEM_PRICE", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, Decimal.Zero)
            cmd.Parameters.Add("@disc_amt_loc", SqlDbType.Decimal).Value = Decimal.Zero
            cmd.Parameters.Add("@single_price", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, Decimal.Zero)
            cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(it.Barcode, "")
            cmd.Parameters.Add("@vat_amt", SqlDbType.Decimal).Value = ValueParse.ToDec(it.VatAmt, Decimal.Zero)
            cmd.Parameters.Add("@comment", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(it.itemNote, "")
            cmd.Parameters.Add("@local_price", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, Decimal.Zero)
            If includeTranId Then cmd.Parameters.Add("@TRN", SqlDbType.Int).Value = it.TranId
            ' Uses fromDocRef, then ReturnFrom, then an empty string, whichever has text first.
            cmd.Parameters.Add("@from_doc_ref", SqlDbType.VarChar, 50).Value = FirstText(it.fromDocRef, it.ReturnFrom, "")
            cmd.Parameters.Add("@from_trn", SqlDbType.Int).Value = ValueParse.ToInt(it.fromTranID, 0)
            cmd.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value = ValueParse.ToInt(it.TaxHeaderId, 0)
            cmd.Parameters.Add("@taxPercentage", SqlDbType.Decimal).Value = ValueParse.ToDec(it.TaxPercentage, Decimal.Zero)
            cmd.Parameters.Add("@taxList", SqlDbType.NVarChar, 255).Value = ValueParse.ToStr(it.TaxList, "")
            cmd.Parameters.Add("@taxValues", SqlDbType.NVarChar, 255).Value = ValueParse.ToStr(it.TaxValues, "")
            cmd.Parameters.Add("@vatCategory", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(it.vatCategory, "")

            Dim newTrn As Integer
            Try
                ' The scalar is the converted SCOPE_IDENTITY from the end of the batch.
                newTrn = ValueParse.ToInt(cmd.ExecuteScalar(), 0)
            Catch ex As Exception
                AttachCommandContext(ex, "Insert Sales Quotation detail row", cmd)
                Throw
            End Try

            ' A result of 0 or less leaves TranId as it was.
            If newTrn > 0 Then it.TranId = newTrn
        End Using
    End Sub

    ''' <summary>
    ''' Terms are replaced in full for this reference, type and branch; rows of the same reference
    ''' saved under another branch code are kept.
    ''' </summary>
    Private Shared Sub SaveTerms(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel, context As SalesQuotationSaveContext)
        Using del As SqlCommand = con.CreateCommand()
            del.Transaction = trn
            del.CommandTimeout = 0
            del.CommandType = CommandType.Text
            ' The branch comes from the document, defaulting to Code.Branch_Code, and the inserts
            ' below use that same value, so delete and insert address the same set.
            del.CommandText = "DELETE FROM [dbo].[sc_doc_terms] WHERE doc_ref = @DOC_REF AND doc_type = @DOC_TYPE AND branch_code = @branch_code;"
            del.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            del.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
            del.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)

            Try
                del.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Delete Sales Quotation terms", del)
                Throw
            End Try
        End Using

        ' A null list leaves the document with no terms for this branch, because the delete has
        ' already run.
        If context.Terms Is Nothing Then Return

        For Each term As SalesQuotationTerm In context.Terms
            ' Null entries in the list are skipped; empty names and texts are still inserted as
            ' empty strings.
            If term Is Nothing Then Continue For
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.Transaction = trn
                cmd.CommandTimeout = 0
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "INSERT INTO [dbo].[sc_doc_terms]" & vbLf &
                                  "    (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code)" & vbLf &
                                  "VALUES" & vbLf &
                                  "    (@DOC_REF, @DOC_TYPE, @condition_en_details, @condition_ar_details, @name, @branch_code);"
                cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
                cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = DefaultDocType
                cmd.Parameters.Add("@condition_en_details", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(term.ConditionEnDetails, "")
                cmd.Parameters.Add("@condition_ar_details", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(term.ConditionArDetails, "")
                cmd.Parameters.Add("@name", SqlDbType.NVarChar, 250).Value = ValueParse.ToStr(term.Name, "")
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    AttachCommandContext(ex, "Insert Sales Quotation terms", cmd)
                    Throw
                End Try
            End Using
        Next
    End Sub

    ''' <summary>
    ''' IDENTITY_INSERT is a session setting, so it runs on the same connection and transaction as
    ''' the insert it allows.
    ''' </summary>
    Private Shared Sub SetIdentityInsert(con As SqlConnection, trn As SqlTransaction, enabled As Boolean)
        Using idCmd As SqlCommand = con.CreateCommand()
            idCmd.Transaction = trn
            ' The table name is fixed and only ON or OFF is appended to the statement.
            idCmd.CommandText = "SET IDENTITY_INSERT [dbo].[SO_SO_DETAIL] " & If(enabled, "ON", "OFF")
            Try
                idCmd.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Set Sales Quotation detail identity insert " & If(enabled, "ON", "OFF"), idCmd)
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Runs inside trn before the commit, so a failure while logging rolls back the whole save.
    ''' </summary>
    Private Shared Sub WriteUserLog(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        Using logCmd As SqlCommand = con.CreateCommand()
            logCmd.Transaction = trn
            ' Status "P", in any letter case, selects edit_approval_document; any other status
            ' selects edit_sales_quo.
            Dim logAction As Code.User_Logs = If(ValueParse.ToStr(doc.status, "").Equals("P", StringComparison.OrdinalIgnoreCase), Code.User_Logs.edit_approval_document, Code.User_Logs.edit_sales_quo)
            Code.User_Log(logCmd, logAction, ValueParse.ToStr(doc.docRef, ""))
        End Using
    End Sub

#End Region

#Region "Errors"

    ''' <summary>
    ''' Only the first value for each key is kept, so if the same exception is recorded twice the
    ''' first step and its SQL stay. Any error while recording is swallowed, so it cannot replace
    ''' the exception being rethrown.
    ''' </summary>
    Private Shared Sub AttachCommandContext(ex As Exception, stepName As String, cmd As SqlCommand)
        If ex Is Nothing Then Return

        Try
            If Not ex.Data.Contains("SalesQuotation.Step") Then ex.Data("SalesQuotation.Step") = stepName
            If cmd IsNot Nothing Then
                If Not ex.Data.Contains("SalesQuotation.CommandText") Then ex.Data("SalesQuotation.CommandText") = cmd.CommandText
                If Not ex.Data.Contains("SalesQuotation.Parameters") Then ex.Data("SalesQuotation.Parameters") = FormatCommandParameters(cmd)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report once, logs it under the Load source name, then passes the same text to
    ''' Code.MsgBox.
    ''' </summary>
    Private Shared Sub ShowLoadError(ex As Exception, docRef As String)
        Dim details As String = BuildErrorDetails("Load Sales Quotation failed.", ex, DefaultDocType, docRef)
        AppErrorLogger.LogException("SalesQuotationRepository.Load", ex, details)
        Code.MsgBox(details, "Sales Quotation Load Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Save never passes Nothing, but the checks still build a report with the default type and an
    ''' empty reference if it does.
    ''' </summary>
    Private Shared Sub ShowSaveError(ex As Exception, doc As DocumentMasterModel)
        Dim docType As String = If(doc Is Nothing, DefaultDocType, ValueParse.ToStr(doc.docType, DefaultDocType))
        Dim docRef As String = If(doc Is Nothing, "", ValueParse.ToStr(doc.docRef, ""))
        Dim details As String = BuildErrorDetails("Save Sales Quotation failed.", ex, docType, docRef)
        AppErrorLogger.LogException("SalesQuotationRepository.Save", ex, details)
        Code.MsgBox(details, "Sales Quotation Save Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' The report lists the document, step, local time and log path. It then lists up to ten
    ''' exceptions along the InnerException chain, with server error details for each SqlException,
    ''' and finally the recorded SQL text and parameter values.
    ''' </summary>
    Private Shared Function BuildErrorDetails(title As String, ex As Exception, docType As String, docRef As String) As String
        Dim sb As New StringBuilder(4096)
        sb.AppendLine(title)
        sb.AppendLine("Document Type: " & ValueParse.ToStr(docType, DefaultDocType))
        sb.AppendLine("Document Ref: " & ValueParse.ToStr(docRef, ""))
        sb.AppendLine("Step: " & GetExceptionData(ex, "SalesQuotation.Step"))
        ' Milliseconds are included so the report can be matched against log entries written close
        ' together.
        sb.AppendLine("Time: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        sb.AppendLine("Log file: " & AppErrorLogger.GetLogFilePath())
        sb.AppendLine(New String("-"c, 80))

        Dim level As Integer = 0
        Dim current As Exception = ex
        ' Stops after ten levels, so a chain of twelve nested exceptions reports only EX[0] to
        ' EX[9].
        While current IsNot Nothing AndAlso level < 10
            sb.AppendLine("EX[" & level.ToString() & "] Type: " & current.GetType().FullName)
            sb.AppendLine("Message: " & current.Message)
            sb.AppendLine("Source: " & If(String.IsNullOrWhiteSpace(current.Source), "", current.Source))
            sb.AppendLine("TargetSite: " & If(current.TargetSite Is Nothing, "", current.TargetSite.Name))
            ' Formatted as eight hex digits, so an HResult of -1 prints as 0xFFFFFFFF.
            sb.AppendLine("HResult: 0x" & current.HResult.ToString("X8"))

            ' Only SqlException levels get the number, server, procedure and per-error list; other
            ' types print the common fields only.
            Dim sqlEx As SqlException = TryCast(current, SqlException)
            If sqlEx IsNot Nothing Then
                sb.AppendLine("SqlException.Number: " & sqlEx.Number.ToString())
                sb.AppendLine("SqlException.Server: " & If(String.IsNullOrWhiteSpace(sqlEx.Server), "", sqlEx.Server))
                sb.AppendLine("SqlException.Procedure: " & If(String.IsNullOrWhiteSpace(sqlEx.Procedure), "", sqlEx.Procedure))
                sb.AppendLine("SqlException.LineNumber: " & sqlEx.LineNumber.ToString())

                If sqlEx.Errors IsNot Nothing AndAlso sqlEx.Errors.Count > 0 Then
                    sb.AppendLine("SqlErrors:")
                    For i As Integer = 0 To sqlEx.Errors.Count - 1
                        Dim sqlError As SqlError = sqlEx.Errors(i)
                        sb.AppendLine("  [" & i.ToString() & "] Number=" & sqlError.Number.ToString() & " State=" & sqlError.State.ToString() & " Class=" & sqlError.Class.ToString() & " Line=" & sqlError.LineNumber.ToString() & " Proc=" & If(String.IsNullOrWhiteSpace(sqlError.Procedure), "", sqlError.Procedure))
                        sb.AppendLine("      Message=" & sqlError.Message)
                    Next
                End If
            End If

            If Not String.IsNullOrWhiteSpace(current.StackTrace) Then
                sb.AppendLine("StackTrace:")
                sb.AppendLine(current.StackTrace)
            End If

            sb.AppendLine(New String("-"c, 80))
            current = current.InnerException
            level += 1
        End While

        ' GetExceptionData searches the whole chain, so context attached to an inner exception is
        ' still found when a wrapper is reported.
        Dim commandText As String = GetExceptionData(ex, "SalesQuotation.CommandText")
        If Not String.IsNullOrWhiteSpace(commandText) Then
            sb.AppendLine("SQL Command:")
            sb.AppendLine(commandText)
        End If

        Dim parameters As String = GetExceptionData(ex, "SalesQuotation.Parameters")
        If Not String.IsNullOrWhiteSpace(parameters) Then
            sb.AppendLine("SQL Parameters:")
            sb.AppendLine(parameters)
        End If

        ' TrimEnd drops the newline left by the last AppendLine.
        Return sb.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Returns the value from the outermost exception that has the key, or an empty string when
    ''' none does. Errors while reading Data are ignored and the search continues inward.
    ''' </summary>
    Private Shared Function GetExceptionData(ex As Exception, key As String) As String
        Dim current As Exception = ex
        While current IsNot Nothing
            Try
                If current.Data IsNot Nothing AndAlso current.Data.Contains(key) Then Return ValueParse.ToStr(current.Data(key), "")
            Catch
            End Try
            current = current.InnerException
        End While
        Return String.Empty
    End Function

    ''' <summary>
    ''' One line per parameter, giving name, SQL type and formatted value; empty when the command
    ''' has no parameters.
    ''' </summary>
    Private Shared Function FormatCommandParameters(cmd As SqlCommand) As String
        If cmd Is Nothing OrElse cmd.Parameters Is Nothing OrElse cmd.Parameters.Count = 0 Then Return String.Empty

        Dim sb As New StringBuilder()
        For Each p As SqlParameter In cmd.Parameters
            sb.AppendLine(p.ParameterName & " (" & p.SqlDbType.ToString() & ") = " & FormatParameterValue(p.Value))
        Next

        Return sb.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Null and DBNull print as NULL, so they can be told apart from an empty string.
    ''' </summary>
    Private Shared Function FormatParameterValue(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return "NULL"

        ' Byte arrays are reduced to their length instead of their contents.
        If TypeOf value Is Byte() Then
            Dim bytes As Byte() = DirectCast(value, Byte())
            Return "<binary " & bytes.Length.ToString() & " bytes>"
        End If

        Return ValueParse.ToStr(value, "")
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' A line needs an item code, a unit and a non-zero quantity; negative quantities pass.
    ''' </summary>
    Private Shared Function IsValidLine(it As BillTransaction) As Boolean
        If it Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(it.ItemCode, "")) Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(it.Unit, "")) Then Return False
        If ValueParse.ToDec(it.Qty, Decimal.Zero) = Decimal.Zero Then Return False
        Return True
    End Function

    ''' <summary>
    ''' English name first, then Arabic name, then item code, so ITEM_DESCR gets text even when both
    ''' names are blank.
    ''' </summary>
    Private Shared Function ItemDescription(it As BillTransaction) As String
        Return FirstText(it.ItemEnName, it.ItemArName, it.ItemCode)
    End Function

    ''' <summary>
    ''' NetAmount 115 with VatAmount 15 gives 100; NetAmount 10 with VatAmount 15 gives 0 rather
    ''' than -5.
    ''' </summary>
    Private Shared Function HeaderTransactionAmount(doc As DocumentMasterModel) As Decimal
        Dim tranAmount As Decimal = ValueParse.ToDec(doc.NetAmount, Decimal.Zero) - ValueParse.ToDec(doc.VatAmount, Decimal.Zero)
        If tranAmount < Decimal.Zero Then Return Decimal.Zero
        Return tranAmount
    End Function

    ''' <summary>
    ''' FullAddress is used when it has text; blank or whitespace falls back to MainAddress.
    ''' </summary>
    Private Shared Function CustomerAddress(entity As CustomerMaster) As String
        Dim address As String = ValueParse.ToStr(entity.FullAddress, "")
        If String.IsNullOrWhiteSpace(address) Then address = ValueParse.ToStr(entity.MainAddress, "")
        Return address
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing column or a DBNull value, so lines without batch data carry no
    ''' date instead of a default.
    ''' </summary>
    Private Shared Function NullableDate(row As DataRow, columnName As String) As DateTime?
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return Nothing
        If row.IsNull(columnName) Then Return Nothing
        Return ValueParse.ToDate(row(columnName), DateTime.Today)
    End Function

    ''' <summary>
    ''' The fallback is returned for a missing row, table or column and for DBNull. This lets the
    ''' mapping read optional columns from h.* and the detail query without failing.
    ''' </summary>
    Private Shared Function ColumnValue(row As DataRow, columnName As String, Optional fallback As Object = Nothing) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return fallback
        If row.IsNull(columnName) Then Return fallback
        Return row(columnName)
    End Function

    ''' <summary>
    ''' Returns the first argument whose text is not blank, e.g. ("", "  ", "A1") gives "A1"; if all
    ''' are blank it returns an empty string.
    ''' </summary>
    Private Shared Function FirstText(ParamArray values() As Object) As String
        If values Is Nothing Then Return String.Empty

        For Each value As Object In values
            Dim text As String = ValueParse.ToStr(value, "")
            If Not String.IsNullOrWhiteSpace(text) Then Return text
        Next

        Return String.Empty
    End Function

#End Region

End Class
