' Reads and writes sales-order documents kept in SQL Server as one header row plus detail rows,
' converting them to and from a DocumentMasterModel with its CustomerMaster and BillTransaction
' lines. Load runs a header query and, only when a header exists, a detail query on the same
' connection, then MapDocument builds the model with a default for every column. Save runs inside
' one transaction: it gets a document reference when the model has none, upserts the header, then
' deletes and reinserts every detail line, and commits only if all of these succeed. Each database
' step attaches its name, SQL text and parameter values to any exception it rethrows. Save turns
' that into a logged and displayed report and returns False.
Imports System.Text
Imports System.Data.SqlClient
Imports LanriDex

''' <summary>
''' Holds only Shared members, and NotInheritable plus the private constructor allow no instances or
''' subclasses. All state travels in the arguments and the database.
''' </summary>
Public NotInheritable Class SalesOrderRepository

    ''' <summary>
    ''' Private so the class can only be used through its Shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the reference is blank or when no header matches both reference and
    ''' type. Otherwise it returns a fully populated model. docType defaults to "SO" and also
    ''' filters the batch lookups in the detail query.
    ''' </summary>
    Public Shared Function Load(docRef As String, Optional docType As String = "SO") As DocumentMasterModel
        If String.IsNullOrWhiteSpace(docRef) Then Return Nothing

        ' The trimmed reference feeds both queries, so surrounding spaces typed by a user do not
        ' prevent a match.
        Dim orderDocRef = docRef.Trim()
        Dim orderDocType = ValueParse.ToStr(docType, "SO")
        Dim headers As New DataTable()
        Dim details As New DataTable()

        ' Both queries share this connection. Returning Nothing from inside the Using block still
        ' disposes it.
        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As SqlCommand = con.CreateCommand()
                ' A CommandTimeout of 0 makes ADO.NET wait without limit. The adapter's
                ' SelectCommand is this same command, so setting it again on the adapter has the
                ' same effect.
                cmd.CommandTimeout = 0
                cmd.CommandType = CommandType.Text
                ' The customer master is joined with LEFT OUTER, so a header whose customer code
                ' has no master row is still returned. Its EMAIL then comes back NULL and maps to
                ' an empty string.
                cmd.CommandText = "SELECT h.*, c.EMAIL, c.price_list AS customer_price_list, c.CURR AS customer_curr" & ControlChars.Lf &
                                  "FROM [dbo].[SO_SO_HEADER] AS h" & ControlChars.Lf &
                                  "LEFT OUTER JOIN [dbo].[cust_master] AS c ON c.CODE = h.CUST_CODE" & ControlChars.Lf &
                                  "WHERE h.DOC_REF = @DOC_REF AND h.DOC_TYPE = @DOC_TYPE;"
                cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = orderDocRef
                cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = orderDocType
                Using da As New SqlDataAdapter(cmd)
                    da.SelectCommand.CommandTimeout = 0
                    da.Fill(headers)
                End Using
            End Using

            ' With no header there is nothing to map, so the detail query is skipped entirely.
            If headers.Rows.Count = 0 Then Return Nothing

            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandTimeout = 0
                cmd.CommandType = CommandType.Text
                ' Line names prefer the item master and fall back to the stored ITEM_DESCR. Unit
                ' names come from SC_UNIT. Each line takes at most one batch reference, expiry
                ' date and production date through TOP (1) subqueries matched on TRN, DOC_REF and
                ' the requested type. A missing batch_ref becomes '' while the dates stay NULL.
                ' Lines are selected by DOC_REF alone and sorted by TRN.
                cmd.CommandText = "SELECT d.TRN, d.LINE_TYPE, d.LOCN_CODE, d.ITEM_CODE," & ControlChars.Lf &
                                  "       ISNULL(m.NAME, d.ITEM_DESCR) AS item_name," & ControlChars.Lf &
                                  "       ISNULL(m.ar_descr, d.ITEM_DESCR) AS item_ar_name," & ControlChars.Lf &
                                  "       ISNULL(m.Stock_type, '') AS stock_type," & ControlChars.Lf &
                                  "       d.ITEM_DESCR, d.ITEM_UNIT, d.ITEM_QTY, d.ITEM_FACTOR," & ControlChars.Lf &
                                  "       d.ITEM_PRICE, d.LOC_TOT_AMT, d.FOR_TOT_AMT, d.ITEM_PRICE_FOR," & ControlChars.Lf &
                                  "       d.DISC_AMT, d.DISC_PERC, d.total_line_discount," & ControlChars.Lf &
                                  "       d.vat_amt, d.barcode, d.item_cost, d.total_cost," & ControlChars.Lf &
                                  "       d.taxHeaderID, d.taxPercentage, d.taxList, d.taxValues, d.vatCategory," & ControlChars.Lf &
                                  "       d.comment, d.local_price, d.from_doc_ref, d.from_trn, d.package_trn," & ControlChars.Lf &
                                  "       u.enName AS unit_en_name, u.arName AS unit_ar_name," & ControlChars.Lf &
                                  "       ISNULL((SELECT TOP (1) bt.batch_ref" & ControlChars.Lf &
                                  "                 FROM [dbo].[sc_batch_item_trans] AS bt" & ControlChars.Lf &
                                  "                WHERE bt.tranid = d.TRN" & ControlChars.Lf &
                                  "                  AND bt.doc_ref = d.DOC_REF" & ControlChars.Lf &
                                  "                  AND bt.doc_type = @DOC_TYPE), '') AS batch_ref," & ControlChars.Lf &
                                  "       (SELECT TOP (1) bm.expire_date" & ControlChars.Lf &
                                  "          FROM [dbo].[sc_batch_item_trans] AS bt" & ControlChars.Lf &
                                  "          INNER JOIN [dbo].[sc_batch_item_master] AS bm" & ControlChars.Lf &
                                  "                  ON bm.batch_ref = bt.batch_ref" & ControlChars.Lf &
                                  "                 AND bm.item_code = d.ITEM_CODE" & ControlChars.Lf &
                                  "         WHERE bt.tranid = d.TRN" & ControlChars.Lf &
                                  "           AND bt.doc_ref = d.DOC_REF" & ControlChars.Lf &
                                  "           AND bt.doc_type = @DOC_TYPE) AS expire_date," & ControlChars.Lf &
                                  "       (SELECT TOP (1) bm.production_date" & ControlChars.Lf &
                                  "          FROM [dbo].[sc_batch_item_trans] AS bt" & ControlChars.Lf &
                                  "          INNER JOIN [dbo].[sc_batch_item_master] AS bm" & ControlChars.Lf &
                                  "                  ON bm.batch_ref = bt.batch_ref" & ControlChars.Lf &
                                  "                 AND bm.item_code = d.ITEM_CODE" & ControlChars.Lf &
                                  "         WHERE bt.tranid = d.TRN" & ControlChars.Lf &
                                  "           AND bt.doc_ref = d.DOC_REF" & ControlChars.Lf &
                                  "           AND bt.doc_type = @DOC_TYPE) AS production_date" & ControlChars.Lf &
                                  "FROM [dbo].[SO_SO_DETAIL] AS d" & ControlChars.Lf &
                                  "LEFT OUTER JOIN [dbo].[SC_MAST] AS m ON m.code = d.ITEM_CODE" & ControlChars.Lf &
                                  "LEFT OUTER JOIN [dbo].[SC_UNIT] AS u ON u.code = d.ITEM_UNIT" & ControlChars.Lf &
                                  "WHERE d.DOC_REF = @DOC_REF" & ControlChars.Lf &
                                  "ORDER BY d.TRN;"
                ' Each SqlCommand owns its own parameter collection, so both values are added
                ' again for the second query.
                cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = orderDocRef
                cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = orderDocType
                Using da As New SqlDataAdapter(cmd)
                    da.SelectCommand.CommandTimeout = 0
                    da.Fill(details)
                End Using
            End Using
        End Using

        ' Only the first header row is mapped, together with every detail row.
        Return MapDocument(headers.Rows(0), details)
    End Function

    ''' <summary>
    ''' Returns True after a commit. Any failure after the transaction starts is rolled back,
    ''' reported and turned into False rather than rethrown. A null doc throws before any database
    ''' work. The caller's object is changed in place: blank fields get defaults, docRef is filled
    ''' and line TranIds are updated.
    ''' </summary>
    Public Shared Function Save(doc As DocumentMasterModel, Optional preserveTransactionIds As Boolean = False) As Boolean
        If doc Is Nothing Then Throw New ArgumentNullException("doc")
        ' These defaults keep the later steps from dereferencing Nothing, and they remain on the
        ' caller's object even if the save fails.
        If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster()
        If String.IsNullOrWhiteSpace(doc.docType) Then doc.docType = "SO"
        If doc.items Is Nothing Then doc.items = New List(Of BillTransaction)()

        Using con As SqlConnection = Code.GetConnection(60)
            ' BeginTransaction needs an open connection, so this depends on GetConnection
            ' returning one already open. Every command below sets Transaction = trn because
            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless the command is enlisted in it.
            Using trn As SqlTransaction = con.BeginTransaction()
                Try
                    ' A blank or whitespace-only reference marks a new document that needs a
                    ' generated reference.
                    Dim orderDocRef = ValueParse.ToStr(doc.docRef, "").Trim()
                    If String.IsNullOrWhiteSpace(orderDocRef) Then
                        ' The id command is enlisted in the same transaction, so the reference
                        ' generation runs in the same transaction as the header and lines.
                        Using idCmd As SqlCommand = con.CreateCommand()
                            idCmd.Transaction = trn
                            Try
                                orderDocRef = ValueParse.ToStr(Code.Auto_Generate(idCmd, doc.docType), "").Trim()
                            Catch exx As Exception
                                AttachCommandContext(exx, "Generate Sales Order document reference", idCmd)
                                Throw
                            End Try
                        End Using
                    End If

                    ' Guards against generation returning nothing. The ApplicationException is
                    ' caught below like any other failure.
                    If String.IsNullOrWhiteSpace(orderDocRef) Then
                        Throw New ApplicationException("Sales Order document reference was not generated.")
                    End If
                    ' Set before the header and lines are written so both use the same reference.
                    ' It stays on doc even when the transaction is later rolled back.
                    doc.docRef = orderDocRef

                    ' The header is written first, then the lines, which are deleted and
                    ' reinserted under the same DOC_REF.
                    SaveHeader(con, trn, doc)
                    SaveItems(con, trn, doc, preserveTransactionIds)
                    trn.Commit()
                    Return True
                Catch ex As Exception
                    ' The rollback is wrapped so that an error raised while rolling back cannot
                    ' replace the original exception being reported.
                    Try : trn.Rollback() : Catch : End Try
                    ' Callers learn of the failure only through the False result, because the
                    ' exception is not rethrown.
                    ShowSaveError(ex, doc)
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Every field has a default when its column is NULL: amounts 0, rate 1, status "O", and codes
    ''' and user taken from Code's defaults. Dates fall back to today, and the due and customer
    ''' dates fall back to the document date.
    ''' </summary>
    Private Shared Function MapDocument(header As DataRow, details As DataTable) As DocumentMasterModel
        Dim doc As New DocumentMasterModel() With {
            .docRef = ValueParse.ToStr(header("DOC_REF"), ""),
            .docType = ValueParse.ToStr(header("DOC_TYPE"), "SO"),
            .docDate = ValueParse.ToDate(header("DOC_DATE"), Date.Today).Value,
            .dueDate = ValueParse.ToDate(header("DUEDATE"), ValueParse.ToDate(header("DOC_DATE"), Date.Today)).Value,
            .lpoDate = ValueParse.ToDate(header("cust_Date"), ValueParse.ToDate(header("DOC_DATE"), Date.Today)).Value,
            .currencyCode = ValueParse.ToStr(mycon.IsNull(header("CURR"), Code.Default_Currency_Code), Code.Default_Currency_Code),
            .currencyRate = ValueParse.ToDec(mycon.IsNull(header("RATE"), 1D), 1D),
            .branchCode = ValueParse.ToStr(mycon.IsNull(header("branch_code"), Code.Branch_Code), Code.Branch_Code),
            .InvCode = ValueParse.ToStr(mycon.IsNull(header("locn_code"), Code.Default_Location_Code), Code.Default_Location_Code),
            .PriceListCode = ValueParse.ToStr(mycon.IsNull(header("Price_code"), Code.Default_Price_List_code), Code.Default_Price_List_code),
            .status = ValueParse.ToStr(mycon.IsNull(header("status"), "O"), "O"),
            .Remarks = ValueParse.ToStr(mycon.IsNull(header("ANAL1"), ""), ""),
            .otherRef = ValueParse.ToStr(mycon.IsNull(header("cust_ref"), ""), ""),
            .DiscountAmount = ValueParse.ToDec(mycon.IsNull(header("DISC_AMT"), 0D), 0D),
            .VatAmount = ValueParse.ToDec(mycon.IsNull(header("vat_amt"), 0D), 0D),
            .NetAmount = ValueParse.ToDec(mycon.IsNull(header("BASE_AMT"), 0D), 0D),
            .userID = ValueParse.ToStr(mycon.IsNull(header("USR"), Code.usr_id), Code.usr_id),
            .items = New List(Of BillTransaction)()
        }
        ' The customer fields are the copies stored on the header row, except Email, which comes
        ' from the joined customer master.
        doc.entityMaster = New CustomerMaster() With {
            .CustomerCode = ValueParse.ToStr(mycon.IsNull(header("CUST_CODE"), ""), ""),
            .Name = ValueParse.ToStr(mycon.IsNull(header("CUST_NAME"), ""), ""),
            .Tel = ValueParse.ToStr(mycon.IsNull(header("TEL"), ""), ""),
            .Mobile = ValueParse.ToStr(mycon.IsNull(header("MOBILE"), ""), ""),
            .MainAddress = ValueParse.ToStr(mycon.IsNull(header("ADDRESS"), ""), ""),
            .Email = ValueParse.ToStr(mycon.IsNull(header("EMAIL"), ""), "")
        }

        ' Load always passes a table here. An empty one yields a document with no lines.
        If details IsNot Nothing Then
            For Each r As DataRow In details.Rows
                ' Values prefer the foreign-currency columns: UnitPrice takes ITEM_PRICE_FOR
                ' before ITEM_PRICE, and NetPrice takes FOR_TOT_AMT before LOC_TOT_AMT. Discount
                ' prefers total_line_discount over the per-unit DISC_AMT. For example, a saved
                ' total of 10 on qty 4 stores 10 and 2.5, and reloads as 10.
                doc.items.Add(New BillTransaction() With {
                    .docRef = doc.docRef,
                    .TranType = ValueParse.ToStr(mycon.IsNull(r("LINE_TYPE"), "S"), "S"),
                    .TranId = ValueParse.ToInt(mycon.IsNull(r("TRN"), 0), 0),
                    .ItemCode = ValueParse.ToStr(mycon.IsNull(r("ITEM_CODE"), ""), ""),
                    .ItemEnName = ValueParse.ToStr(mycon.IsNull(r("item_name"), mycon.IsNull(r("ITEM_DESCR"), "")), ""),
                    .ItemArName = ValueParse.ToStr(mycon.IsNull(r("item_ar_name"), mycon.IsNull(r("ITEM_DESCR"), "")), ""),
                    .Unit = ValueParse.ToStr(mycon.IsNull(r("ITEM_UNIT"), "PCS"), "PCS"),
                    .Qty = ValueParse.ToDec(mycon.IsNull(r("ITEM_QTY"), 0D), 0D),
                    .Factor = ValueParse.ToDec(mycon.IsNull(r("ITEM_FACTOR"), 1D), 1D),
                    .UnitPrice = ValueParse.ToDec(mycon.IsNull(r("ITEM_PRICE_FOR"), mycon.IsNull(r("ITEM_PRICE"), 0D)), 0D),
                    .NetPrice = ValueParse.ToDec(mycon.IsNull(r("FOR_TOT_AMT"), mycon.IsNull(r("LOC_TOT_AMT"), 0D)), 0D),
                    .Discount = ValueParse.ToDec(mycon.IsNull(r("total_line_discount"), mycon.IsNull(r("DISC_AMT"), 0D)), 0D),
                    .VatAmt = ValueParse.ToDec(mycon.IsNull(r("vat_amt"), 0D), 0D),
                    .Barcode = ValueParse.ToStr(mycon.IsNull(r("barcode"), ""), ""),
                    .Cost = ValueParse.ToDec(mycon.IsNull(r("item_cost"), 0D), 0D),
                    .TaxHeaderId = ValueParse.ToInt(mycon.IsNull(r("taxHeaderID"), 0), 0),
                    .TaxPercentage = ValueParse.ToDec(mycon.IsNull(r("taxPercentage"), 0D), 0D),
                    .TaxList = ValueParse.ToStr(mycon.IsNull(r("taxList"), ""), ""),
                    .TaxValues = ValueParse.ToStr(mycon.IsNull(r("taxValues"), ""), ""),
                    .vatCategory = ValueParse.ToStr(mycon.IsNull(r("vatCategory"), ""), ""),
                    .itemNote = ValueParse.ToStr(mycon.IsNull(r("comment"), ""), ""),
                    .ItemType = ValueParse.ToStr(mycon.IsNull(r("stock_type"), ""), ""),
                    .BatchRef = ValueParse.ToStr(mycon.IsNull(r("batch_ref"), ""), ""),
                    .expDate = NullableDate(r, "expire_date"),
                    .proDate = NullableDate(r, "production_date"),
                    .fromDocRef = ValueParse.ToStr(mycon.IsNull(r("from_doc_ref"), ""), ""),
                    .fromTranID = ValueParse.ToInt(mycon.IsNull(r("from_trn"), 0), 0),
                    .enUnitName = ValueParse.ToStr(mycon.IsNull(r("unit_en_name"), ""), ""),
                    .arUnitName = ValueParse.ToStr(mycon.IsNull(r("unit_ar_name"), ""), "")
                })
            Next
        End If

        Return doc
    End Function

    ''' <summary>
    ''' One batch inserts the header when no row with this DOC_REF exists, and otherwise updates
    ''' every column except DOC_REF and CREATE_DATE. The match is on DOC_REF alone, so an existing
    ''' row also takes the model's DOC_TYPE. CREATE_DATE is stamped only on insert and modifiy_date
    ''' only on update.
    ''' </summary>
    Private Shared Sub SaveHeader(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "IF NOT EXISTS (SELECT 1 FROM [dbo].[SO_SO_HEADER] WHERE DOC_REF = @DOC_REF)" & ControlChars.Lf &
                              "BEGIN" & ControlChars.Lf &
                              "    INSERT INTO [dbo].[SO_SO_HEADER]" & ControlChars.Lf &
                              "    (" & ControlChars.Lf &
                              "        branch_code, status, COMPANY, DOC_REF, DOC_TYPE, DOC_DATE," & ControlChars.Lf &
                              "        CUST_CODE, CUST_NAME, TEL, MOBILE, ADDRESS," & ControlChars.Lf &
                              "        Term_code, Price_code, locn_code, cust_ref, cust_Date," & ControlChars.Lf &
                              "        LPO_NO, LPO_DATE, CURR, RATE, CUST_AMT, BASE_AMT, DUEDATE," & ControlChars.Lf &
                              "        TRAN_AMT, DISC_AMT, DISC_PER, ANAL1, ANAL2, ANAL3," & ControlChars.Lf &
                              "        USR, ROLE, CREATE_DATE, Loc_curr, vat_amt" & ControlChars.Lf &
                              "    )" & ControlChars.Lf &
                              "    VALUES" & ControlChars.Lf &
                              "    (" & ControlChars.Lf &
                              "        @branch_code, @status, @COMPANY, @DOC_REF, @DOC_TYPE, @DOC_DATE," & ControlChars.Lf &
                              "        @CUST_CODE, @CUST_NAME, @TEL, @MOBILE, @ADDRESS," & ControlChars.Lf &
                              "        @Term_code, @Price_code, @locn_code, @cust_ref, @cust_Date," & ControlChars.Lf &
                              "        @LPO_NO, @LPO_DATE, @CURR, @RATE, @CUST_AMT, @BASE_AMT, @DUEDATE," & ControlChars.Lf &
                              "        @TRAN_AMT, @DISC_AMT, @DISC_PER, @ANAL1, @ANAL2, @ANAL3," & ControlChars.Lf &
                              "        @USR, @ROLE, GETDATE(), @Loc_curr, @vat_amt" & ControlChars.Lf &
                              "    )" & ControlChars.Lf &
                              "END" & ControlChars.Lf &
                              "ELSE" & ControlChars.Lf &
                              "BEGIN" & ControlChars.Lf &
                              "    UPDATE [dbo].[SO_SO_HEADER] SET" & ControlChars.Lf &
                              "        COMPANY = @COMPANY," & ControlChars.Lf &
                              "        DOC_TYPE = @DOC_TYPE," & ControlChars.Lf &
                              "        DOC_DATE = @DOC_DATE," & ControlChars.Lf &
                              "        CUST_CODE = @CUST_CODE," & ControlChars.Lf &
                              "        CUST_NAME = @CUST_NAME," & ControlChars.Lf &
                              "        TEL = @TEL," & ControlChars.Lf &
                              "        MOBILE = @MOBILE," & ControlChars.Lf &
                              "        ADDRESS = @ADDRESS," & ControlChars.Lf &
                              "        Term_code = @Term_code," & ControlChars.Lf &
                              "        Price_code = @Price_code," & ControlChars.Lf &
                              "        locn_code = @locn_code," & ControlChars.Lf &
                              "        cust_ref = @cust_ref," & ControlChars.Lf &
                              "        cust_Date = @cust_Date," & ControlChars.Lf &
                              "        LPO_NO = @LPO_NO," & ControlChars.Lf &
                              "        LPO_DATE = @LPO_DATE," & ControlChars.Lf &
                              "        CURR = @CURR," & ControlChars.Lf &
                              "        RATE = @RATE," & ControlChars.Lf &
                              "        CUST_AMT = @CUST_AMT," & ControlChars.Lf &
                              "        BASE_AMT = @BASE_AMT," & ControlChars.Lf &
                              "        DUEDATE = @DUEDATE," & ControlChars.Lf &
                              "        TRAN_AMT = @TRAN_AMT," & ControlChars.Lf &
                              "        DISC_AMT = @DISC_AMT," & ControlChars.Lf &
                              "        DISC_PER = @DISC_PER," & ControlChars.Lf &
                              "        ANAL1 = @ANAL1," & ControlChars.Lf &
                              "        ANAL2 = @ANAL2," & ControlChars.Lf &
                              "        ANAL3 = @ANAL3," & ControlChars.Lf &
                              "        USR = @USR," & ControlChars.Lf &
                              "        ROLE = @ROLE," & ControlChars.Lf &
                              "        Loc_curr = @Loc_curr," & ControlChars.Lf &
                              "        vat_amt = @vat_amt," & ControlChars.Lf &
                              "        status = @status," & ControlChars.Lf &
                              "        modifiy_date = GETDATE()," & ControlChars.Lf &
                              "        branch_code = @branch_code" & ControlChars.Lf &
                              "    WHERE DOC_REF = @DOC_REF" & ControlChars.Lf &
                              "END"

            ' Save already guarantees a customer object, but the guard keeps this method from
            ' failing if it is called on its own.
            Dim entity As CustomerMaster = If(doc.entityMaster, New CustomerMaster())
            ' A non-positive rate is stored as 1, so both 0 and -2 become 1.
            Dim currRate As Decimal = ValueParse.ToDec(doc.currencyRate, 1D)
            If currRate <= 0D Then currRate = 1D
            Dim docDate As Date = doc.docDate
            ' Date.MinValue is treated as unset. The document date becomes today, and unset due
            ' and customer dates take the resolved document date, so all three become today when
            ' none is set.
            If docDate = Date.MinValue Then docDate = Date.Today
            Dim dueDate As Date = doc.dueDate
            If dueDate = Date.MinValue Then dueDate = docDate
            Dim lpoDate As Date = doc.lpoDate
            If lpoDate = Date.MinValue Then lpoDate = docDate

            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = ValueParse.ToStr(doc.status, "O")
            ' COMPANY is fixed to "01". Term_code, LPO_NO, ANAL2 and ANAL3 are written empty and
            ' DISC_PER is written 0, so each save also overwrites any existing values in those
            ' columns.
            cmd.Parameters.Add("@COMPANY", SqlDbType.VarChar, 10).Value = "01"
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 10).Value = ValueParse.ToStr(doc.docType, "SO")
            cmd.Parameters.Add("@DOC_DATE", SqlDbType.DateTime).Value = docDate
            cmd.Parameters.Add("@CUST_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(entity.CustomerCode, "")
            cmd.Parameters.Add("@CUST_NAME", SqlDbType.NVarChar, 250).Value = ValueParse.ToStr(entity.Name, "")
            cmd.Parameters.Add("@TEL", SqlDbType.NVarChar, 50).Value = ValueParse.ToStr(entity.Tel, "")
            cmd.Parameters.Add("@MOBILE", SqlDbType.NVarChar, 50).Value = ValueParse.ToStr(entity.Mobile, "")
            ' Prefers the customer's FullAddress and falls back to MainAddress, which is the field
            ' Load fills from ADDRESS.
            cmd.Parameters.Add("@ADDRESS", SqlDbType.NVarChar, 1000).Value = CustomerAddress(entity)
            cmd.Parameters.Add("@Term_code", SqlDbType.VarChar, 50).Value = ""
            cmd.Parameters.Add("@Price_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            cmd.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            cmd.Parameters.Add("@cust_ref", SqlDbType.NVarChar, 100).Value = ValueParse.ToStr(doc.otherRef, "")
            ' The same lpoDate goes to both cust_Date and LPO_DATE. MapDocument reads it back from
            ' cust_Date.
            cmd.Parameters.Add("@cust_Date", SqlDbType.DateTime).Value = lpoDate
            cmd.Parameters.Add("@LPO_NO", SqlDbType.NVarChar, 100).Value = ""
            cmd.Parameters.Add("@LPO_DATE", SqlDbType.DateTime).Value = lpoDate
            cmd.Parameters.Add("@CURR", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code)
            cmd.Parameters.Add("@RATE", SqlDbType.Decimal).Value = currRate
            ' CUST_AMT and BASE_AMT both take NetAmount unchanged; no currency rate is applied.
            cmd.Parameters.Add("@CUST_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.NetAmount, 0D)
            cmd.Parameters.Add("@BASE_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.NetAmount, 0D)
            cmd.Parameters.Add("@DUEDATE", SqlDbType.DateTime).Value = dueDate
            ' TRAN_AMT is the net amount without VAT, clamped at zero.
            cmd.Parameters.Add("@TRAN_AMT", SqlDbType.Decimal).Value = HeaderTransactionAmount(doc)
            cmd.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.DiscountAmount, 0D)
            cmd.Parameters.Add("@DISC_PER", SqlDbType.Decimal).Value = 0D
            ' A size of -1 maps the parameter to nvarchar(max), so remarks are not truncated.
            cmd.Parameters.Add("@ANAL1", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(doc.Remarks, "")
            cmd.Parameters.Add("@ANAL2", SqlDbType.NVarChar, 250).Value = ""
            cmd.Parameters.Add("@ANAL3", SqlDbType.NVarChar, 250).Value = ""
            cmd.Parameters.Add("@USR", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.userID, Code.usr_id)
            cmd.Parameters.Add("@ROLE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Code.role, "")
            ' Loc_curr always holds the default currency code, not the document's currency.
            cmd.Parameters.Add("@Loc_curr", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Code.Default_Currency_Code, "")
            cmd.Parameters.Add("@vat_amt", SqlDbType.Decimal).Value = ValueParse.ToDec(doc.VatAmount, 0D)
            Try
                ' The batch is expected to affect a row, so a zero affected-row count is raised as
                ' an error. It is raised inside the Try so it gets the step context like a SQL
                ' error would.
                If cmd.ExecuteNonQuery() = 0 Then
                    Throw New ApplicationException("SO_SO_HEADER was not inserted or updated.")
                End If
            Catch ex As Exception
                AttachCommandContext(ex, "Save Sales Order header", cmd)
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the document's lines: everything stored under the reference is deleted, then each
    ''' valid line in doc.items is inserted in list order.
    ''' </summary>
    Private Shared Sub SaveItems(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel,
                                 preserveTransactionIds As Boolean)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            ' Serial rows for the reference are deleted along with the detail rows, and nothing in
            ' this method writes them back.
            cmd.CommandText = "DELETE FROM [dbo].[SO_SO_DETAIL] WHERE DOC_REF = @DOC_REF; DELETE FROM [dbo].[so_in_serials] WHERE DOC_REF = @DOC_REF;"
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Delete existing Sales Order detail rows", cmd)
                Throw
            End Try
        End Using

        ' With no item list, the document is left with no lines because the deletes have already
        ' run.
        If doc.items Is Nothing Then Return
        For Each it As BillTransaction In doc.items
            ' Skipped lines are not reported. Since the old rows were deleted, a skipped line
            ' disappears from the database.
            If Not IsValidLine(it) Then Continue For
            ' An existing TRN is kept only when the caller asks for it and the id is positive.
            ' Otherwise the database assigns a new identity. The earlier delete frees the old TRN
            ' values for reuse.
            Dim includeTranId As Boolean = preserveTransactionIds AndAlso it.TranId > 0
            ' IDENTITY_INSERT is switched on just for this one insert. The Finally switches it off
            ' even when the insert throws, so the session is not left with it on.
            If includeTranId Then SetIdentityInsert(con, trn, True)
            Try
                SaveItem(con, trn, doc, it, includeTranId)
            Finally
                If includeTranId Then SetIdentityInsert(con, trn, False)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Inserts one detail row and copies the generated identity back into the line.
    ''' </summary>
    Private Shared Sub SaveItem(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel,
                                it As BillTransaction, includeTranId As Boolean)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            ' @cost is read from SC_MAST.AVG_COST when the row is saved, or 0 for an unknown item;
            ' the line's own Cost is not written. The optional TRN column and @TRN value are
            ' spliced in at matching positions in the column and value lists. The final SELECT
            ' returns the new identity.
            cmd.CommandText = "DECLARE @cost decimal(18,6);" & ControlChars.Lf &
                              "SET @cost = ISNULL((SELECT TOP (1) AVG_COST FROM [dbo].[SC_MAST] WHERE CODE = @ITEM_CODE), 0);" & ControlChars.Lf &
                              ControlChars.Lf &
                              "INSERT INTO [dbo].[SO_SO_DETAIL]" & ControlChars.Lf &
                              "(" & ControlChars.Lf &
                              "    total_line_discount, item_cost, DOC_REF, LINE_TYPE, LOCN_CODE," & ControlChars.Lf &
                              "    ITEM_CODE, ITEM_DESCR, ITEM_UNIT, ITEM_QTY, ITEM_FACTOR," & ControlChars.Lf &
                              "    DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT," & ControlChars.Lf &
                              "    ITEM_PRICE_FOR, ITEM_PRICE, disc_amt_loc, single_price," & ControlChars.Lf &
                              "    barcode, vat_amt, comment, local_price" & If(includeTranId, ", TRN", "") & ", from_doc_ref, from_trn, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory" & ControlChars.Lf &
                              ")" & ControlChars.Lf &
                              "VALUES" & ControlChars.Lf &
                              "(" & ControlChars.Lf &
                              "    @total_line_discount, @cost, @DOC_REF, @LINE_TYPE, @LOCN_CODE," & ControlChars.Lf &
                              "    @ITEM_CODE, @ITEM_DESCR, @ITEM_UNIT, @ITEM_QTY, @FACTOR," & ControlChars.Lf &
                              "    @DISC_AMT, @DISC_PERC, @LOC_TOT_AMT, @FOR_TOT_AMT," & ControlChars.Lf &
                              "    @ITEM_PRICE_FOR, @ITEM_PRICE, @disc_amt_loc, @single_price," & ControlChars.Lf &
                              "    @barcode, @vat_amt, @comment, @local_price" & If(includeTranId, ", @TRN", "") & ", @from_doc_ref, @from_trn, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory" & ControlChars.Lf &
                              ");" & ControlChars.Lf &
                              "SELECT CONVERT(int, SCOPE_IDENTITY());"

            Dim qty As Decimal = ValueParse.ToDec(it.Qty, 0D)
            Dim totalDiscount As Decimal = ValueParse.ToDec(it.Discount, 0D)
            ' DISC_AMT stores the discount per unit while total_line_discount keeps the whole
            ' amount, so a discount of 10 on qty 4 stores 2.5 and 10. A zero quantity avoids the
            ' division and stores 0.
            Dim discountPerUnit As Decimal = If(qty <> 0D, totalDiscount / qty, 0D)
            Dim factor As Decimal = ValueParse.ToDec(it.Factor, 1D)
            ' A factor of zero or below is stored as 1.
            If factor <= 0D Then factor = 1D

            cmd.Parameters.Add("@total_line_discount", SqlDbType.Decimal).Value = totalDiscount
            cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.docRef, "")
            cmd.Parameters.Add("@LINE_TYPE", SqlDbType.VarChar, 1).Value = ValueParse.ToStr(it.TranType, "S")
            cmd.Parameters.Add("@LOCN_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            cmd.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(it.ItemCode, "")
            cmd.Parameters.Add("@ITEM_DESCR", SqlDbType.NVarChar, 250).Value = ItemDescription(it)
            cmd.Parameters.Add("@ITEM_UNIT", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(it.Unit, "")
            cmd.Parameters.Add("@ITEM_QTY", SqlDbType.Decimal).Value = qty
            cmd.Parameters.Add("@FACTOR", SqlDbType.Decimal).Value = factor
            cmd.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = discountPerUnit
            cmd.Parameters.Add("@DISC_PERC", SqlDbType.Decimal).Value = ValueParse.ToDec(it.DiscountPercentage, 0D)
            ' The local and foreign totals both take NetPrice, and single_price does as well.
            ' ITEM_PRICE, ITEM_PRICE_FOR and local_price all take UnitPrice. No currency rate is
            ' applied.
            cmd.Parameters.Add("@LOC_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, 0D)
            cmd.Parameters.Add("@FOR_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, 0D)
            cmd.Parameters.Add("@ITEM_PRICE_FOR", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, 0D)
            cmd.Parameters.Add("@ITEM_PRICE", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, 0D)
            cmd.Parameters.Add("@disc_amt_loc", SqlDbType.Decimal).Value = 0D
            cmd.Parameters.Add("@single_price", SqlDbType.Decimal).Value = ValueParse.ToDec(it.NetPrice, 0D)
            cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(it.Barcode, "")
            cmd.Parameters.Add("@vat_amt", SqlDbType.Decimal).Value = ValueParse.ToDec(it.VatAmt, 0D)
            cmd.Parameters.Add("@comment", SqlDbType.NVarChar, -1).Value = ValueParse.ToStr(it.itemNote, "")
            cmd.Parameters.Add("@local_price", SqlDbType.Decimal).Value = ValueParse.ToDec(it.UnitPrice, 0D)
            ' @TRN is added only when the SQL names the TRN column. Otherwise the text has no @TRN
            ' and the parameter must be absent.
            If includeTranId Then cmd.Parameters.Add("@TRN", SqlDbType.Int).Value = it.TranId
            ' The source reference is the first non-blank of fromDocRef and ReturnFrom, or empty
            ' when both are blank.
            cmd.Parameters.Add("@from_doc_ref", SqlDbType.VarChar, 50).Value = FirstText(it.fromDocRef, it.ReturnFrom, "")
            cmd.Parameters.Add("@from_trn", SqlDbType.Int).Value = ValueParse.ToInt(it.fromTranID, 0)
            cmd.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value = ValueParse.ToInt(it.TaxHeaderId, 0)
            cmd.Parameters.Add("@taxPercentage", SqlDbType.Decimal).Value = ValueParse.ToDec(it.TaxPercentage, 0D)
            cmd.Parameters.Add("@taxList", SqlDbType.NVarChar, 255).Value = ValueParse.ToStr(it.TaxList, "")
            cmd.Parameters.Add("@taxValues", SqlDbType.NVarChar, 255).Value = ValueParse.ToStr(it.TaxValues, "")
            cmd.Parameters.Add("@vatCategory", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(it.vatCategory, "")

            Dim savedId As Integer
            Try
                ' ExecuteScalar returns the single value of the final SELECT. SCOPE_IDENTITY
                ' limits that value to identities generated in this batch's scope.
                savedId = ValueParse.ToInt(cmd.ExecuteScalar(), 0)
            Catch ex As Exception
                AttachCommandContext(ex, "Insert Sales Order detail row", cmd)
                Throw
            End Try
            ' The caller's line gets its new TRN. A zero or missing result leaves the previous
            ' value in place.
            If savedId > 0 Then it.TranId = savedId
        End Using
    End Sub

    ''' <summary>
    ''' The table name is fixed and only ON or OFF is spliced into the text, so the statement
    ''' carries no parameters. The setting belongs to the session, which is why it runs on the
    ''' shared connection and transaction.
    ''' </summary>
    Private Shared Sub SetIdentityInsert(con As SqlConnection, trn As SqlTransaction, enabled As Boolean)
        Using cmd As SqlCommand = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandText = "SET IDENTITY_INSERT [dbo].[SO_SO_DETAIL] " & If(enabled, "ON", "OFF")
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                AttachCommandContext(ex, "Set Sales Order detail identity insert " & If(enabled, "ON", "OFF"), cmd)
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Stores the context under fixed keys in ex.Data and rethrows nothing itself. The callers use
    ''' Throw, which keeps this same exception object, so Save's handler can read the context back.
    ''' </summary>
    Private Shared Sub AttachCommandContext(ex As Exception, stepName As String, cmd As SqlCommand)
        If ex Is Nothing Then Return
        Try
            ' Each key is written only if absent, so the innermost step that attached context wins
            ' over later ones.
            If Not ex.Data.Contains("SalesOrder.Step") Then ex.Data("SalesOrder.Step") = stepName
            If cmd IsNot Nothing Then
                If Not ex.Data.Contains("SalesOrder.CommandText") Then ex.Data("SalesOrder.CommandText") = cmd.CommandText
                If Not ex.Data.Contains("SalesOrder.Parameters") Then ex.Data("SalesOrder.Parameters") = FormatCommandParameters(cmd)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The details are logged first, then shown in a critical message box. The log path is part of
    ''' the shown text.
    ''' </summary>
    Private Shared Sub ShowSaveError(ex As Exception, doc As DocumentMasterModel)
        Dim details = BuildSaveErrorDetails(ex, doc)
        AppErrorLogger.LogException("SalesOrderRepository.Save", ex, details)
        Code.MsgBox(details, "Sales Order Save Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Builds a plain-text report: a summary block, one section per exception in the inner chain,
    ''' then the failing SQL text and parameters.
    ''' </summary>
    Private Shared Function BuildSaveErrorDetails(ex As Exception, doc As DocumentMasterModel) As String
        Dim sb As New StringBuilder(4096)
        sb.AppendLine("Save Sales Order failed.")
        ' doc can be Nothing here only when called from elsewhere; Save always passes the model,
        ' so its type and reference appear in the report.
        sb.AppendLine("Document Type: " & If(doc Is Nothing, "SO", ValueParse.ToStr(doc.docType, "SO")))
        sb.AppendLine("Document Ref: " & If(doc Is Nothing, "", ValueParse.ToStr(doc.docRef, "")))
        sb.AppendLine("Step: " & GetExceptionData(ex, "SalesOrder.Step"))
        sb.AppendLine("Time: " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        sb.AppendLine("Log file: " & AppErrorLogger.GetLogFilePath())
        sb.AppendLine(New String("-"c, 80))

        Dim current = ex
        Dim depth = 0
        ' Walks at most 10 levels, printed EX[0] to EX[9], so a very long chain is cut off there.
        While current IsNot Nothing AndAlso depth < 10
            sb.AppendLine("EX[" & depth.ToString() & "] Type: " & current.GetType().FullName)
            sb.AppendLine("Message: " & current.Message)
            sb.AppendLine("Source: " & If(String.IsNullOrWhiteSpace(current.Source), "", current.Source))
            sb.AppendLine("TargetSite: " & If(current.TargetSite Is Nothing, "", current.TargetSite.Name))
            ' HResult is printed as eight uppercase hex digits.
            sb.AppendLine("HResult: 0x" & current.HResult.ToString("X8"))
            Dim sqlEx = TryCast(current, SqlException)
            If sqlEx IsNot Nothing Then
                sb.AppendLine("SqlException.Number: " & sqlEx.Number.ToString())
                sb.AppendLine("SqlException.Server: " & If(String.IsNullOrWhiteSpace(sqlEx.Server), "", sqlEx.Server))
                sb.AppendLine("SqlException.Procedure: " & If(String.IsNullOrWhiteSpace(sqlEx.Procedure), "", sqlEx.Procedure))
                sb.AppendLine("SqlException.LineNumber: " & sqlEx.LineNumber.ToString())
                If sqlEx.Errors IsNot Nothing AndAlso sqlEx.Errors.Count > 0 Then
                    sb.AppendLine("SqlErrors:")
                    ' Lists every SqlError in the collection, since one SqlException can carry
                    ' several server messages.
                    For errorIndex = 0 To sqlEx.Errors.Count - 1
                        Dim sqlError = sqlEx.Errors(errorIndex)
                        sb.AppendLine("  [" & errorIndex.ToString() & "] Number=" & sqlError.Number.ToString() & " State=" & sqlError.State.ToString() & " Class=" & sqlError.Class.ToString() & " Line=" & sqlError.LineNumber.ToString() & " Proc=" & If(String.IsNullOrWhiteSpace(sqlError.Procedure), "", sqlError.Procedure))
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
            depth += 1
        End While

        ' The SQL text and parameters may sit on an inner exception, so both are found through
        ' GetExceptionData, and each section is printed only when it is non-blank.
        Dim commandText = GetExceptionData(ex, "SalesOrder.CommandText")
        If Not String.IsNullOrWhiteSpace(commandText) Then
            sb.AppendLine("SQL Command:")
            sb.AppendLine(commandText)
        End If
        Dim parameters = GetExceptionData(ex, "SalesOrder.Parameters")
        If Not String.IsNullOrWhiteSpace(parameters) Then
            sb.AppendLine("SQL Parameters:")
            sb.AppendLine(parameters)
        End If
        ' TrimEnd drops the line break left by the last AppendLine.
        Return sb.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Checks the exception first, then each inner exception in turn, and returns the first value
    ''' stored under the key. It returns an empty string when no exception carries the key.
    ''' </summary>
    Private Shared Function GetExceptionData(ex As Exception, key As String) As String
        Dim current = ex
        While current IsNot Nothing
            Try
                If current.Data IsNot Nothing AndAlso current.Data.Contains(key) Then
                    Return ValueParse.ToStr(current.Data(key), "")
                End If
            Catch
            End Try
            current = current.InnerException
        End While
        Return String.Empty
    End Function

    ''' <summary>
    ''' Produces one "name (type) = value" line per parameter, or an empty string when there are
    ''' none, in which case the report omits the section.
    ''' </summary>
    Private Shared Function FormatCommandParameters(cmd As SqlCommand) As String
        If cmd Is Nothing OrElse cmd.Parameters Is Nothing OrElse cmd.Parameters.Count = 0 Then Return String.Empty
        Dim sb As New StringBuilder()
        For Each p As SqlParameter In cmd.Parameters
            sb.AppendLine(p.ParameterName & " (" & p.SqlDbType.ToString() & ") = " & FormatParameterValue(p.Value))
        Next
        Return sb.ToString().TrimEnd()
    End Function

    Private Shared Function FormatParameterValue(value As Object) As String
        ' Both Nothing and DBNull print as NULL, so an unset value is told apart from an empty
        ' string.
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return "NULL"
        Dim byteArray = TryCast(value, Byte())
        ' Byte arrays are summarised by their length rather than printed.
        If byteArray IsNot Nothing Then Return "<binary " & byteArray.Length.ToString() & " bytes>"
        Return ValueParse.ToStr(value, "")
    End Function

    ''' <summary>
    ''' A line is saved only if it has an item code, a unit and a non-zero quantity. A line with qty
    ''' 0 or a blank unit is dropped, while a negative quantity is kept.
    ''' </summary>
    Private Shared Function IsValidLine(it As BillTransaction) As Boolean
        If it Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(it.ItemCode, "")) Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(it.Unit, "")) Then Return False
        If ValueParse.ToDec(it.Qty, 0D) = 0D Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Uses the first non-blank of ItemEnName and ItemArName, then falls back to the item code, so
    ''' ITEM_DESCR is never written blank for a valid line.
    ''' </summary>
    Private Shared Function ItemDescription(it As BillTransaction) As String
        Return FirstText(it.ItemEnName, it.ItemArName, it.ItemCode)
    End Function

    Private Shared Function HeaderTransactionAmount(doc As DocumentMasterModel) As Decimal
        ' For example, a net amount of 115 with VAT 15 gives 100, while net 10 with VAT 15 would
        ' be -5 and is returned as 0.
        Dim amount As Decimal = ValueParse.ToDec(doc.NetAmount, 0D) - ValueParse.ToDec(doc.VatAmount, 0D)
        Return If(amount < 0D, 0D, amount)
    End Function

    ''' <summary>
    ''' FullAddress wins when it is non-blank; otherwise MainAddress is used, and this may still be
    ''' empty.
    ''' </summary>
    Private Shared Function CustomerAddress(entity As CustomerMaster) As String
        Dim adrs = ValueParse.ToStr(entity.FullAddress, "")
        If String.IsNullOrWhiteSpace(adrs) Then adrs = ValueParse.ToStr(entity.MainAddress, "")
        Return adrs
    End Function

    ''' <summary>
    ''' Returns Nothing when the column is absent or NULL, so lines without batch data keep empty
    ''' dates. Otherwise the value goes through ValueParse.ToDate with today passed as the fallback.
    ''' </summary>
    Private Shared Function NullableDate(row As DataRow, columnName As String) As Date?
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return Nothing
        If row.IsNull(columnName) Then Return Nothing
        Return ValueParse.ToDate(row(columnName), Date.Today)
    End Function

    ''' <summary>
    ''' Returns the first value whose string form is not blank or whitespace, checking the values
    ''' left to right. It returns an empty string when none qualifies or the array is Nothing.
    ''' </summary>
    Private Shared Function FirstText(ParamArray values As Object()) As String
        If values Is Nothing Then Return String.Empty
        For Each value In values
            Dim text = ValueParse.ToStr(value, "")
            If Not String.IsNullOrWhiteSpace(text) Then Return text
        Next
        Return String.Empty
    End Function
End Class
