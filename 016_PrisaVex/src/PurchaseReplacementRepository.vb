' Keeps supplier replacement documents and moves them through their life: goods are sent to a
' supplier, replacement goods come back under one or more receipt references, and the document is
' then completed or reversed. Headers live in PO_RPL_HEADER and lines in PO_RPL_DETAIL, where OUT
' lines are goods sent and IN lines are goods received, and every quantity total multiplies by the
' unit factor. Each posting call rereads the stored status inside its own transaction before
' writing. The expected order is SaveDraft or PostOutgoing, then SaveReceiptDraft or PostReceipt
' per receipt reference, then CompleteReplacement, while ReverseReplacement accepts a draft or any
' posted status. Two stored procedures do the stock posting and reversal, and this class checks
' availability before calling them.
Imports System.Data.SqlClient

Public NotInheritable Class PurchaseReplacementRepository
    Public Const DocType As String = "RPL"

    ''' <summary>
    ''' These are the status codes stored in PO_RPL_HEADER.status. SQL here reads a NULL status as
    ''' 'O' through ISNULL, and NormalizeStatus trims and upper-cases a value before any comparison
    ''' in VB. Forward path: O becomes S in PostOutgoing, S becomes R on the first PostReceipt, S or
    ''' R becomes C in CompleteReplacement, and each of these can become D in ReverseReplacement.
    ''' </summary>
    Public Const StatusDraft As String = "O"
    Public Const StatusSentToSupplier As String = "S"
    Public Const StatusPartialReceived As String = "R"
    Public Const StatusCompleted As String = "C"
    Public Const StatusDeleted As String = "D"
    ''' <summary>
    ''' No method here writes 'P'. It is shown and filtered as Completed, counts as read-only, and
    ''' can still be reversed. When a caller passes it to SaveDocument, it means post both phases
    ''' and then complete.
    ''' </summary>
    Public Const StatusLegacyPosted As String = "P"

    ''' <summary>
    ''' The private constructor and NotInheritable together mean the type is used only through its
    ''' Shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds an empty typed line table whose column names match the aliases selected in
    ''' FillDocumentLines and LoadUnpostedLines, so grids see one schema for both new and loaded
    ''' documents. SaveLines, HasEnoughStock and CountRealLines read rows by these names (item_code,
    ''' qty, factor, batch_ref, trn and others), so renaming a column here breaks them.
    ''' </summary>
    Public Shared Function CreateLineTable(ByVal tableName As String) As DataTable
        Dim dt As New DataTable(tableName)

        ' trn carries the detail row's TRN. SaveLines never skips a row whose trn is 0 or null,
        ' and it skips a row whose positive trn is in the posted set it receives.
        dt.Columns.Add("trn", GetType(Integer))
        dt.Columns.Add("line_type", GetType(String))
        dt.Columns.Add("locn_code", GetType(String))
        dt.Columns.Add("item_code", GetType(String))
        dt.Columns.Add("item_name", GetType(String))
        dt.Columns.Add("barcode", GetType(String))
        dt.Columns.Add("unit", GetType(String))
        ' factor converts qty in the chosen unit into base units. Every total in this class
        ' multiplies qty by factor and treats 0 or null as 1, so qty 2 at factor 12 counts as 24.
        dt.Columns.Add("factor", GetType(Decimal))
        dt.Columns.Add("qty", GetType(Decimal))
        dt.Columns.Add("unit_cost", GetType(Decimal))
        dt.Columns.Add("cost_per_unit", GetType(Decimal))
        dt.Columns.Add("batch_ref", GetType(String))
        dt.Columns.Add("expire_date", GetType(DateTime))
        dt.Columns.Add("production_date", GetType(DateTime))
        dt.Columns.Add("stock_type", GetType(String))
        dt.Columns.Add("comment", GetType(String))
        dt.Columns.Add("receipt_group_ref", GetType(String))
        dt.Columns.Add("receipt_date", GetType(DateTime))
        ' Only lines with stock_posted = 0 are deleted, re-saved, counted as pending or loaded for
        ' posting. A line with stock_posted = 1 is only read back.
        dt.Columns.Add("stock_posted", GetType(Boolean))
        dt.Columns.Add("posted_phase", GetType(String))
        dt.Columns.Add("posted_at", GetType(DateTime))
        dt.Columns.Add("posted_by", GetType(String))

        Return dt
    End Function

    ''' <summary>
    ''' Returns code and name pairs from SC_LOC ordered by name. The chosen code is the location
    ''' that ValidateHeader requires and that SaveLines stamps on every line.
    ''' </summary>
    Public Shared Function LoadLocations() As DataTable
        Dim dt As New DataTable()

        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand("SELECT code, name FROM SC_LOC ORDER BY name;", con)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Feeds the document browse list: header fields under display column names, plus three
    ''' base-unit totals worked out from the detail lines by correlated subqueries. Rows are ordered
    ''' newest first by date and then by reference.
    ''' </summary>
    Public Shared Function LoadMaster(ByVal fromDate As Date,
                                      ByVal toDate As Date,
                                      ByVal status As String,
                                      ByVal supplierCode As String,
                                      ByVal searchText As String) As DataTable
        Dim dt As New DataTable()
        ' Sent Qty sums OUT lines and Received Qty sums IN lines, posted or not, and Pending Qty
        ' is their difference. For example, one OUT line of 2 at factor 12 and one IN line of 10
        ' at factor 1 give Sent 24, Received 10 and Pending 14. The Status CASE follows
        ' StatusText, so P and C both read Completed and any unknown code reads Draft.
        Dim sql As String =
            "SELECT h.DOC_REF AS [Doc Ref], h.DOC_DATE AS [Doc Date], h.SUPP_CODE AS [Supplier Code], h.SUPP_NAME AS [Supplier], h.locn_code AS [Location], h.SUPP_ref AS [Other Ref], h.status AS [Status Code], " &
            "CASE ISNULL(h.status,'O') WHEN 'P' THEN 'Completed' WHEN 'C' THEN 'Completed' WHEN 'R' THEN 'Partial Received' WHEN 'S' THEN 'Sent To Supplier' WHEN 'D' THEN 'Deleted/Reversed' ELSE 'Draft' END AS [Status], " &
            "ISNULL((SELECT SUM(CASE WHEN d.line_type='OUT' THEN d.item_qty * ISNULL(NULLIF(d.item_factor,0),1) ELSE 0 END) FROM PO_RPL_DETAIL d WHERE d.doc_ref=h.doc_ref),0) AS [Sent Qty], " &
            "ISNULL((SELECT SUM(CASE WHEN d.line_type='IN' THEN d.item_qty * ISNULL(NULLIF(d.item_factor,0),1) ELSE 0 END) FROM PO_RPL_DETAIL d WHERE d.doc_ref=h.doc_ref),0) AS [Received Qty], " &
            "ISNULL((SELECT SUM(CASE WHEN d.line_type='OUT' THEN d.item_qty * ISNULL(NULLIF(d.item_factor,0),1) WHEN d.line_type='IN' THEN -1 * d.item_qty * ISNULL(NULLIF(d.item_factor,0),1) ELSE 0 END) FROM PO_RPL_DETAIL d WHERE d.doc_ref=h.doc_ref),0) AS [Pending Qty], " &
            "h.modifiy_date AS [Modified] " &
            "FROM PO_RPL_HEADER h " &
            "WHERE h.DOC_TYPE=@doc_type " &
            "AND h.DOC_DATE>=@from_date AND h.DOC_DATE<@to_date_next " &
            "AND (@status='' OR ISNULL(h.status,'O')=@status OR (@status='C' AND ISNULL(h.status,'O')='P')) " &
            "AND (@supplier='' OR h.SUPP_CODE=@supplier) " &
            "AND (@search='' OR h.DOC_REF LIKE @search_like OR h.SUPP_NAME LIKE @search_like OR h.SUPP_ref LIKE @search_like) " &
            "ORDER BY h.DOC_DATE DESC, h.DOC_REF DESC;"

        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                cmd.Parameters.Add("@from_date", SqlDbType.DateTime).Value = fromDate.Date
                ' The upper bound is the day after toDate and is compared with <, so rows at any
                ' time of day on toDate are included, while fromDate is cut to midnight.
                cmd.Parameters.Add("@to_date_next", SqlDbType.DateTime).Value = toDate.Date.AddDays(1)
                ' An empty status, supplier or search text turns that filter off through the @x=''
                ' tests in the SQL, which is why Nz maps Nothing to ''. Asking for status 'C' also
                ' returns legacy 'P' headers, and a NULL header status matches 'O'.
                cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = Nz(status)
                cmd.Parameters.Add("@supplier", SqlDbType.VarChar, 50).Value = Nz(supplierCode)
                cmd.Parameters.Add("@search", SqlDbType.NVarChar, 200).Value = Nz(searchText)
                ' The search text is wrapped in % on both sides, so it matches anywhere in the
                ' document reference, the supplier name or the supplier's own reference.
                cmd.Parameters.Add("@search_like", SqlDbType.NVarChar, 210).Value = "%" & Nz(searchText) & "%"
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Returns a DataSet holding "header" (empty when the reference is unknown for this type),
    ''' "return_lines" with the OUT lines and "receive_lines" with the IN lines, each ordered by
    ''' TRN. Callers get both line tables even for an unknown reference.
    ''' </summary>
    Public Shared Function LoadDocument(ByVal docRef As String) As DataSet
        Dim ds As New DataSet()

        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand("SELECT * FROM PO_RPL_HEADER WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con)
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = Nz(docRef)
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds, "header")
                End Using
            End Using

            ' Both line queries run on the same connection after the header fill. They select by
            ' DOC_REF and line type only, without the DOC_TYPE filter that the header query
            ' applies.
            FillDocumentLines(con, ds, docRef, "OUT", "return_lines")
            FillDocumentLines(con, ds, docRef, "IN", "receive_lines")
        End Using

        ' Guarantees both line tables exist with CreateLineTable's schema even if a fill did not
        ' add them, so callers can bind or read columns without checking.
        If Not ds.Tables.Contains("return_lines") Then
            ds.Tables.Add(CreateLineTable("return_lines"))
        End If
        If Not ds.Tables.Contains("receive_lines") Then
            ds.Tables.Add(CreateLineTable("receive_lines"))
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Builds the line SELECT from column probes, so a detail table without the receipt or posting
    ''' columns still yields the same column names, with NULL or false values. Without stock_posted,
    ''' for example, every line comes back with stock_posted false and posted_* null, so every line
    ''' looks unposted. Each call runs two HasColumn probes, so one LoadDocument runs four.
    ''' </summary>
    Private Shared Sub FillDocumentLines(ByVal con As SqlConnection, ByVal ds As DataSet, ByVal docRef As String, ByVal lineType As String, ByVal tableName As String)
        Dim hasReceiptGroup As Boolean = HasColumn(con, "PO_RPL_DETAIL", "receipt_group_ref")
        Dim hasStockPosted As Boolean = HasColumn(con, "PO_RPL_DETAIL", "stock_posted")
        ' The CASTs keep the fallback columns typed like the real ones, so the filled table has
        ' the same shape whichever branch runs.
        Dim receiptGroupSelect As String = If(hasReceiptGroup, "receipt_group_ref, receipt_date, ", "CAST(NULL AS varchar(50)) AS receipt_group_ref, CAST(NULL AS datetime) AS receipt_date, ")
        Dim stockPostedSelect As String = If(hasStockPosted,
                                             "ISNULL(stock_posted,0) AS stock_posted, posted_phase, posted_at, posted_by ",
                                             "CAST(0 AS bit) AS stock_posted, CAST(NULL AS varchar(20)) AS posted_phase, CAST(NULL AS datetime) AS posted_at, CAST(NULL AS varchar(50)) AS posted_by ")
        Dim sql As String =
            "SELECT TRN AS trn, LINE_TYPE AS line_type, LOCN_CODE AS locn_code, ITEM_CODE AS item_code, ITEM_DESCR AS item_name, barcode, ITEM_UNIT AS unit, ITEM_FACTOR AS factor, ITEM_QTY AS qty, UNIT_COST AS unit_cost, COST_PER_UNIT AS cost_per_unit, batch_ref, expire_date, production_date, stock_type, comment, " & receiptGroupSelect & stockPostedSelect &
            "FROM PO_RPL_DETAIL WHERE DOC_REF=@doc_ref AND LINE_TYPE=@line_type ORDER BY TRN;"

        Using cmd As New SqlCommand(sql, con)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = Nz(docRef)
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            Using da As New SqlDataAdapter(cmd)
                da.Fill(ds, tableName)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the first matching row from vw_supplier_party, or Nothing when no row matches. The
    ''' row still belongs to the local DataTable, and callers read code, name, tel, mobile and
    ''' address through it.
    ''' </summary>
    Public Shared Function GetSupplier(ByVal supplierCode As String) As DataRow
        Dim dt As New DataTable()

        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand("SELECT TOP 1 code, name, tel, mobile, address FROM dbo.vw_supplier_party WHERE code=@code;", con)
                cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Nz(supplierCode)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        If dt.Rows.Count = 0 Then
            Return Nothing
        End If

        Return dt.Rows(0)
    End Function

    Public Shared Function GetItemDefault(ByVal itemCode As String) As ItemLookupResult
        Dim sql As String =
            "SELECT TOP 1 m.code, m.name, ISNULL(b.Bar_code,'') AS barcode, ISNULL(b.uom,'') AS unit, " &
            "ISNULL(NULLIF(b.factor,0),1) AS factor, ISNULL(NULLIF(b.COST,0), ISNULL(m.AVG_COST,0)) AS unit_cost, ISNULL(m.Stock_type,'') AS stock_type " &
            "FROM SC_MAST m LEFT OUTER JOIN SC_BAR_CODE b ON b.item_code=m.code WHERE m.code=@item_code ORDER BY CASE WHEN ISNULL(b.Bar_code,'')='' THEN 1 ELSE 0 END, b.trn;"

        Using con As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = Nz(itemCode)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    ' Returning inside the Using blocks still disposes the reader, command and
                    ' connection. Nothing is returned when the item code is not in SC_MAST.
                    If dr.Read() Then
                        Return New ItemLookupResult With {
                            .ItemCode = Nz(dr("code")),
                            .ItemName = Nz(dr("name")),
                            .Barcode = Nz(dr("barcode")),
                            .Unit = Nz(dr("unit")),
                            .Factor = NzDec(dr("factor"), 1D),
                            .UnitCost = NzDec(dr("unit_cost"), 0D),
                            .StockType = Nz(dr("stock_type"))
                        }
                    End If
                End Using
            End Using
        End Using

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the header and both line sets as a draft in one transaction and hands back the
    ''' reference through savedDocRef, generating one when docRef is blank. It returns False with a
    ''' user message on validation, status or database failure. When a failure happens after
    ''' generation, savedDocRef can already hold the generated reference even though the rollback
    ''' left nothing committed under it.
    ''' </summary>
    Public Shared Function SaveDraft(ByVal docRef As String,
                                     ByVal docDate As Date,
                                     ByVal expectedReturnDate As Date?,
                                     ByVal supplierCode As String,
                                     ByVal supplierName As String,
                                     ByVal mobile As String,
                                     ByVal locCode As String,
                                     ByVal locName As String,
                                     ByVal otherRef As String,
                                     ByVal remarks As String,
                                     ByVal closeReason As String,
                                     ByVal returnLines As DataTable,
                                     ByVal receiveLines As DataTable,
                                     ByVal receiptGroupRef As String,
                                     ByVal receiptDate As Date?,
                                     ByRef savedDocRef As String,
                                     ByRef message As String) As Boolean
        ' savedDocRef starts as docRef, with Nothing or whitespace turned into ''. The
        ' IsNullOrWhiteSpace tests below then decide whether the status is checked and whether a
        ' reference is generated.
        savedDocRef = Nz(docRef)
        message = ""

        If Not ValidateHeader(savedDocRef, supplierCode, locCode, message) Then
            Return False
        End If

        ' At least one OUT line with an item code and a positive qty is needed before any
        ' connection opens. Receive lines may be empty in a draft.
        If CountRealLines(returnLines) = 0 Then
            message = "Please enter items that will be sent to the supplier."
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            ' One ReadCommitted transaction covers the status check, reference generation, header
            ' upsert, line deletes and re-inserts. A failure at any step therefore leaves the
            ' stored draft as it was.
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    If Not String.IsNullOrWhiteSpace(savedDocRef) Then
                        Dim existingStatus As String = LoadCurrentStatus(con, tran, savedDocRef)
                        ' A status other than draft means the document is already posted,
                        ' completed or reversed. In that case the save is refused, so the posted
                        ' document is never overwritten or copied. A reference that has no header
                        ' yet reads back as draft, so it is kept and inserted under that reference.
                        If Not IsDraftStatus(existingStatus) Then
                            message = "Outgoing items were already posted."
                            tran.Rollback()
                            Return False
                        End If
                    End If

                    If String.IsNullOrWhiteSpace(savedDocRef) Then
                        ' Generation runs inside the same transaction, so HeaderExists in
                        ' GenerateAvailableDocRef sees the same state that SaveHeader then writes
                        ' into.
                        savedDocRef = GenerateAvailableDocRef(con, tran)
                    End If

                    SaveHeader(con, tran, savedDocRef, docDate, expectedReturnDate, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, closeReason, StatusDraft)
                    ' Both deletes pass an empty receipt group, which removes every unposted line
                    ' of that type across all groups, and the grid tables are then written back in
                    ' full. Lines with stock_posted = 1 are never removed here.
                    DeleteUnpostedLines(con, tran, savedDocRef, "OUT", "")
                    DeleteUnpostedLines(con, tran, savedDocRef, "IN", "")
                    ' Fresh empty sets mean no grid row is skipped for having been posted. OUT
                    ' lines get no receipt group or date, and IN lines take receiptGroupRef and
                    ' receiptDate as passed, untrimmed.
                    SaveLines(con, tran, savedDocRef, locCode, returnLines, "OUT", "", Nothing, New HashSet(Of Integer))
                    SaveLines(con, tran, savedDocRef, locCode, receiveLines, "IN", receiptGroupRef, receiptDate, New HashSet(Of Integer))
                    tran.Commit()
                    Return True
                Catch ex As Exception
                    ' The rollback is wrapped so that an error while rolling back cannot replace
                    ' the original exception, whose Message becomes the user message. Every
                    ' transactional method below uses this same catch shape.
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Saves only the IN lines of a document that is already sent (S or R) and keeps its status.
    ''' OUT lines are not touched. A reference is required because no new document can start here.
    ''' </summary>
    Public Shared Function SaveReceiptDraft(ByVal docRef As String,
                                            ByVal docDate As Date,
                                            ByVal expectedReturnDate As Date?,
                                            ByVal supplierCode As String,
                                            ByVal supplierName As String,
                                            ByVal mobile As String,
                                            ByVal locCode As String,
                                            ByVal locName As String,
                                            ByVal otherRef As String,
                                            ByVal remarks As String,
                                            ByVal closeReason As String,
                                            ByVal receiveLines As DataTable,
                                            ByVal receiptGroupRef As String,
                                            ByVal receiptDate As Date?,
                                            ByRef message As String) As Boolean
        message = ""

        If String.IsNullOrWhiteSpace(docRef) Then
            message = "Save or post outgoing items before adding replacement receipts."
            Return False
        End If

        If Not ValidateHeader(docRef, supplierCode, locCode, message) Then
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    Dim currentStatus As String = LoadCurrentStatus(con, tran, docRef)
                    ' Drafts, completed, reversed and unknown statuses are refused, because
                    ' receipts only follow outgoing goods that have been posted.
                    If Not CanReceiveStatus(currentStatus) Then
                        message = "Receipts can be added only after outgoing items are posted."
                        tran.Rollback()
                        Return False
                    End If

                    ' Posted TRNs are read before the delete. Grid rows reloaded from posted lines
                    ' carry those TRNs and SaveLines skips them, so posted receipts are not copied
                    ' back in as unposted rows. For example, with a grid holding posted trn 15 and
                    ' a new row with trn 0, only the new row is inserted.
                    Dim postedInReceiptTrns As HashSet(Of Integer) = LoadPostedTranIds(con, tran, docRef, "IN")
                    ' The header is rewritten with the status just read, so saving a receipt draft
                    ' never changes the document's stage.
                    SaveHeader(con, tran, docRef, docDate, expectedReturnDate, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, closeReason, currentStatus)
                    ' An empty group deletes unposted IN lines of every receipt group. SaveLines
                    ' then re-inserts every eligible grid row under the receiptGroupRef passed
                    ' now, so unposted rows from an earlier group that are still in the grid take
                    ' the new group.
                    DeleteUnpostedLines(con, tran, docRef, "IN", "")
                    SaveLines(con, tran, docRef, locCode, receiveLines, "IN", receiptGroupRef, receiptDate, postedInReceiptTrns)
                    tran.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Works in two committed steps. SaveDraft first saves the grid in its own transaction, and
    ''' then a second transaction rechecks the status, checks stock and posts. When the second step
    ''' refuses, for example for short stock, the draft from the first step stays saved, and
    ''' savedDocRef names it.
    ''' </summary>
    Public Shared Function PostOutgoing(ByVal docRef As String,
                                        ByVal docDate As Date,
                                        ByVal expectedReturnDate As Date?,
                                        ByVal supplierCode As String,
                                        ByVal supplierName As String,
                                        ByVal mobile As String,
                                        ByVal locCode As String,
                                        ByVal locName As String,
                                        ByVal otherRef As String,
                                        ByVal remarks As String,
                                        ByVal closeReason As String,
                                        ByVal returnLines As DataTable,
                                        ByVal receiveLines As DataTable,
                                        ByVal receiptGroupRef As String,
                                        ByVal receiptDate As Date?,
                                        ByRef savedDocRef As String,
                                        ByRef message As String) As Boolean
        If Not SaveDraft(docRef, docDate, expectedReturnDate, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, closeReason, returnLines, receiveLines, receiptGroupRef, receiptDate, savedDocRef, message) Then
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    ' The status is read again because this is a new transaction, separate from
                    ' the one SaveDraft committed.
                    Dim currentStatus As String = LoadCurrentStatus(con, tran, savedDocRef)
                    If Not IsDraftStatus(currentStatus) Then
                        message = "Outgoing items were already posted."
                        tran.Rollback()
                        Return False
                    End If

                    ' The lines to post are read back from the database rather than taken from
                    ' returnLines, so the stock check and the posting cover exactly the unposted
                    ' OUT rows that are stored.
                    Dim dtOut As DataTable = LoadUnpostedLines(con, tran, savedDocRef, "OUT", "")
                    If CountRealLines(dtOut) = 0 Then
                        message = "There are no outgoing items to post."
                        tran.Rollback()
                        Return False
                    End If

                    ' Availability is checked at the header location for every line, which matches
                    ' the location SaveLines stored on them.
                    If Not HasEnoughStock(con, tran, locCode, dtOut, message) Then
                        tran.Rollback()
                        Return False
                    End If

                    ' The stored procedure receives an empty group and docDate, from which
                    ' PostPhase takes the posting period. The header then moves to S and records
                    ' the posting user and time. LoadSupplierPendingHistory later uses
                    ' outgoing_posted_at as the Out Date when that column exists.
                    PostPhase(con, tran, savedDocRef, "OUT", "", docDate, Code.usr_id)
                    Using cmd As New SqlCommand("UPDATE PO_RPL_HEADER SET status=@status, outgoing_posted_by=@usr, outgoing_posted_at=GETDATE(), modifiy_date=GETDATE() WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
                        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = StatusSentToSupplier
                        cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = Nz(Code.usr_id)
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = savedDocRef
                        cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Posts one receipt group of IN lines for a sent or partially received document. It saves the
    ''' grid through SaveReceiptDraft, which commits on its own, then posts that group's unposted
    ''' lines in a second transaction and marks the header Partial Received.
    ''' </summary>
    Public Shared Function PostReceipt(ByVal docRef As String,
                                       ByVal docDate As Date,
                                       ByVal expectedReturnDate As Date?,
                                       ByVal supplierCode As String,
                                       ByVal supplierName As String,
                                       ByVal mobile As String,
                                       ByVal locCode As String,
                                       ByVal locName As String,
                                       ByVal otherRef As String,
                                       ByVal remarks As String,
                                       ByVal closeReason As String,
                                       ByVal receiveLines As DataTable,
                                       ByVal receiptGroupRef As String,
                                       ByVal receiptDate As Date?,
                                       ByRef message As String) As Boolean
        message = ""
        ' The group reference is trimmed before use and before SaveReceiptDraft runs, so " R1 "
        ' and "R1" save and post as the same group.
        receiptGroupRef = Nz(receiptGroupRef).Trim()

        If receiptGroupRef = "" Then
            message = "Please enter a receipt reference before posting the receipt."
            Return False
        End If

        ' This check looks at the grid before anything is saved. The check at 422 then confirms
        ' that the saved group really has unposted lines.
        If CountRealLines(receiveLines) = 0 Then
            message = "Please enter replacement receipt items."
            Return False
        End If

        If Not SaveReceiptDraft(docRef, docDate, expectedReturnDate, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, closeReason, receiveLines, receiptGroupRef, receiptDate, message) Then
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    Dim currentStatus As String = LoadCurrentStatus(con, tran, docRef)
                    If Not CanReceiveStatus(currentStatus) Then
                        message = "Receipts can be posted only for sent or partial replacement documents."
                        tran.Rollback()
                        Return False
                    End If

                    ' Only unposted IN lines in this receipt group count. Lines from other groups,
                    ' posted or not, neither block nor join this posting.
                    If CountUnpostedLines(con, tran, docRef, "IN", receiptGroupRef) = 0 Then
                        message = "There are no unposted receipt lines for receipt reference " & receiptGroupRef & "."
                        tran.Rollback()
                        Return False
                    End If

                    ' If(receiptDate, docDate) takes receiptDate when it has a value and otherwise
                    ' the header date. The chosen date sets the period and year sent to the
                    ' procedure.
                    PostPhase(con, tran, docRef, "IN", receiptGroupRef, If(receiptDate, docDate), Code.usr_id)
                    ' The <> completed guard means this update can only ever set R: S becomes R on
                    ' the first receipt, and R stays R on later ones.
                    Using cmd As New SqlCommand("UPDATE PO_RPL_HEADER SET status=@status, modifiy_date=GETDATE() WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type AND ISNULL(status,'O')<>@completed;", con, tran)
                        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = StatusPartialReceived
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                        cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                        cmd.Parameters.Add("@completed", SqlDbType.VarChar, 10).Value = StatusCompleted
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Closes a sent or partially received document once no IN line of any group is still unposted.
    ''' It moves no stock and does not compare sent with received quantities, so a document with 24
    ''' sent and 10 received can still close, and the close reason records why.
    ''' </summary>
    Public Shared Function CompleteReplacement(ByVal docRef As String,
                                               ByVal closeReason As String,
                                               ByVal approvedBy As String,
                                               ByRef message As String) As Boolean
        message = ""

        If String.IsNullOrWhiteSpace(docRef) Then
            message = "Choose a replacement document first."
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    Dim currentStatus As String = LoadCurrentStatus(con, tran, docRef)
                    If Not CanReceiveStatus(currentStatus) Then
                        message = "Only sent or partial received replacement documents can be completed."
                        tran.Rollback()
                        Return False
                    End If

                    If CountUnpostedLines(con, tran, docRef, "IN", "") > 0 Then
                        message = "Post or remove unposted receipt lines before completing the replacement."
                        tran.Rollback()
                        Return False
                    End If

                    Using cmd As New SqlCommand("UPDATE PO_RPL_HEADER SET status=@status, close_reason=@reason, close_approved_by=@approved_by, close_approved_at=GETDATE(), completed_by=@approved_by, completed_at=GETDATE(), modifiy_date=GETDATE() WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
                        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = StatusCompleted
                        cmd.Parameters.Add("@reason", SqlDbType.NVarChar, -1).Value = Nz(closeReason)
                        ' A blank approvedBy falls back to the current user id, or to '' when that
                        ' is blank too. The same value is written to both close_approved_by and
                        ' completed_by.
                        cmd.Parameters.Add("@approved_by", SqlDbType.VarChar, 50).Value = Nz(approvedBy, Nz(Code.usr_id))
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                        cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Forwards its arguments unchanged, so it follows every branch of ReverseReplacement,
    ''' including the reversal of posted documents.
    ''' </summary>
    Public Shared Function ReverseDraft(ByVal docRef As String,
                                        ByVal closeReason As String,
                                        ByRef message As String) As Boolean
        Return ReverseReplacement(docRef, closeReason, message)
    End Function

    ''' <summary>
    ''' Has two paths. A draft is only marked D. A posted document (S, R, C or P) needs a reason and
    ''' no unposted lines, and it must pass the receipt stock check before the reversal procedure
    ''' runs and the header becomes D. An already reversed or unknown status is refused.
    ''' </summary>
    Public Shared Function ReverseReplacement(ByVal docRef As String,
                                              ByVal closeReason As String,
                                              ByRef message As String) As Boolean
        message = ""

        If String.IsNullOrWhiteSpace(docRef) Then
            message = "Choose a replacement document first."
            Return False
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    Dim currentStatus As String = LoadCurrentStatus(con, tran, docRef)
                    ' LoadCurrentStatus normalizes the value, so a stored lowercase 'd' also
                    ' matches here.
                    If currentStatus = StatusDeleted Then
                        message = "This replacement document is already reversed."
                        tran.Rollback()
                        Return False
                    End If

                    ' The draft path moves no stock, so the reason may be empty. The same reason
                    ' text goes to both close_reason and reversal_reason.
                    If IsDraftStatus(currentStatus) Then
                        Using cmd As New SqlCommand("UPDATE PO_RPL_HEADER SET status=@status, close_reason=@reason, reversal_reason=@reason, reversed_by=@usr, reversed_at=GETDATE(), modifiy_date=GETDATE() WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
                            cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = StatusDeleted
                            cmd.Parameters.Add("@reason", SqlDbType.NVarChar, -1).Value = Nz(closeReason)
                            cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = Nz(Code.usr_id)
                            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                            cmd.ExecuteNonQuery()
                        End Using

                        tran.Commit()
                        Return True
                    End If

                    If Not CanReversePostedStatus(currentStatus) Then
                        message = "This replacement document status cannot be reversed."
                        tran.Rollback()
                        Return False
                    End If

                    ' Every check in the posted path comes before any write, so a refusal leaves
                    ' the document and stock exactly as they were.
                    If String.IsNullOrWhiteSpace(closeReason) Then
                        message = "Posted replacement reversal requires a reason."
                        tran.Rollback()
                        Return False
                    End If

                    ' Unposted lines of either type block the reversal, because they would stay
                    ' behind on a reversed document.
                    If CountUnpostedLines(con, tran, docRef, "OUT", "") > 0 OrElse CountUnpostedLines(con, tran, docRef, "IN", "") > 0 Then
                        message = "Post or remove unposted replacement lines before reversing the document."
                        tran.Rollback()
                        Return False
                    End If

                    If Not HasEnoughStockForPostedReceiptReversal(con, tran, docRef, message) Then
                        tran.Rollback()
                        Return False
                    End If

                    ' The procedure runs only after the check passes, and the header moves to D in
                    ' the same transaction, so a failure in either step rolls back both.
                    ReversePostedStock(con, tran, docRef, Code.usr_id)

                    Using cmd As New SqlCommand("UPDATE PO_RPL_HEADER SET status=@status, close_reason=@reason, reversal_reason=@reason, reversed_by=@usr, reversed_at=GETDATE(), modifiy_date=GETDATE() WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
                        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = StatusDeleted
                        cmd.Parameters.Add("@reason", SqlDbType.NVarChar, -1).Value = Nz(closeReason)
                        cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = Nz(Code.usr_id)
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                        cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                    Return True
                Catch ex As Exception
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    message = ex.Message
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Lists, per document and item, how much was sent to a supplier, how much came back and what
    ''' is still owed, with its value and age in days. The item code filter and the closed switch
    ''' are optional.
    ''' </summary>
    Public Shared Function LoadSupplierPendingHistory(ByVal supplierCode As String,
                                                      Optional ByVal itemCode As String = "",
                                                      Optional ByVal includeClosed As Boolean = False) As DataTable
        Dim dt As New DataTable()

        ' A blank supplier returns a DataTable with no columns and no rows, without opening a
        ' connection.
        If String.IsNullOrWhiteSpace(supplierCode) Then
            Return dt
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            ' When outgoing_posted_at exists, a posted document is dated from its posting time,
            ' and a document without that value falls back to DOC_DATE. The same expression is
            ' used for the output, the grouping, the day count and the ordering.
            Dim outgoingDateExpr As String = If(HasColumn(con, "PO_RPL_HEADER", "outgoing_posted_at"),
                                                "ISNULL(h.outgoing_posted_at,h.DOC_DATE)",
                                                "h.DOC_DATE")
            ' Taken Qty sums OUT lines in base units. Received Qty sums every IN line of the same
            ' document and item, posted or not. Pending Value weights each line by COST_PER_UNIT,
            ' falling back to UNIT_COST and then 0. For example, OUT 5 at factor 2 with cost 3,
            ' against one IN line of 4 at factor 1 with cost 3, gives Taken 10, Received 4,
            ' Pending 6 and Pending Value 18.
            Dim sql As String =
                "SELECT h.DOC_REF AS [Doc Ref], " & outgoingDateExpr & " AS [Out Date], d.ITEM_CODE AS [Item Code], d.ITEM_DESCR AS [Item], " &
                "SUM(CASE WHEN d.LINE_TYPE='OUT' THEN d.ITEM_QTY * ISNULL(NULLIF(d.ITEM_FACTOR,0),1) ELSE 0 END) AS [Taken Qty], " &
                "ISNULL((SELECT SUM(x.ITEM_QTY * ISNULL(NULLIF(x.ITEM_FACTOR,0),1)) FROM PO_RPL_DETAIL x WHERE x.DOC_REF=h.DOC_REF AND x.LINE_TYPE='IN' AND x.ITEM_CODE=d.ITEM_CODE),0) AS [Received Qty], " &
                "SUM(CASE WHEN d.LINE_TYPE='OUT' THEN d.ITEM_QTY * ISNULL(NULLIF(d.ITEM_FACTOR,0),1) ELSE 0 END) - " &
                "ISNULL((SELECT SUM(x.ITEM_QTY * ISNULL(NULLIF(x.ITEM_FACTOR,0),1)) FROM PO_RPL_DETAIL x WHERE x.DOC_REF=h.DOC_REF AND x.LINE_TYPE='IN' AND x.ITEM_CODE=d.ITEM_CODE),0) AS [Pending Qty], " &
                "SUM(CASE WHEN d.LINE_TYPE='OUT' THEN d.ITEM_QTY * ISNULL(NULLIF(d.ITEM_FACTOR,0),1) * ISNULL(d.COST_PER_UNIT, ISNULL(d.UNIT_COST,0)) ELSE 0 END) - " &
                "ISNULL((SELECT SUM(x.ITEM_QTY * ISNULL(NULLIF(x.ITEM_FACTOR,0),1) * ISNULL(x.COST_PER_UNIT, ISNULL(x.UNIT_COST,0))) FROM PO_RPL_DETAIL x WHERE x.DOC_REF=h.DOC_REF AND x.LINE_TYPE='IN' AND x.ITEM_CODE=d.ITEM_CODE),0) AS [Pending Value], " &
                "DATEDIFF(day, " & outgoingDateExpr & ", GETDATE()) AS [Days Pending], " &
                "CASE ISNULL(h.status,'O') WHEN 'P' THEN 'Completed' WHEN 'C' THEN 'Completed' WHEN 'R' THEN 'Partial Received' WHEN 'S' THEN 'Sent To Supplier' WHEN 'D' THEN 'Deleted/Reversed' ELSE 'Draft' END AS [Status] " &
                "FROM PO_RPL_HEADER h INNER JOIN PO_RPL_DETAIL d ON d.DOC_REF=h.DOC_REF AND d.LINE_TYPE='OUT' " &
                "WHERE h.DOC_TYPE=@doc_type AND h.SUPP_CODE=@supplier AND (@item_code='' OR d.ITEM_CODE=@item_code) " &
                "AND (@include_closed=1 OR ISNULL(h.status,'O') NOT IN ('C','P','D')) " &
                "GROUP BY h.DOC_REF, " & outgoingDateExpr & ", d.ITEM_CODE, d.ITEM_DESCR, h.status " &
                "HAVING @include_closed=1 OR (SUM(CASE WHEN d.LINE_TYPE='OUT' THEN d.ITEM_QTY * ISNULL(NULLIF(d.ITEM_FACTOR,0),1) ELSE 0 END) - " &
                "ISNULL((SELECT SUM(x.ITEM_QTY * ISNULL(NULLIF(x.ITEM_FACTOR,0),1)) FROM PO_RPL_DETAIL x WHERE x.DOC_REF=h.DOC_REF AND x.LINE_TYPE='IN' AND x.ITEM_CODE=d.ITEM_CODE),0)) > 0 " &
                "ORDER BY " & outgoingDateExpr & " DESC, h.DOC_REF DESC, d.ITEM_CODE;"

            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                cmd.Parameters.Add("@supplier", SqlDbType.VarChar, 50).Value = Nz(supplierCode)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = Nz(itemCode)
                ' With include_closed off, the WHERE clause drops C, P and D headers and the
                ' HAVING clause drops rows whose pending quantity is 0 or less. With it on, every
                ' row comes back, fully received items included.
                cmd.Parameters.Add("@include_closed", SqlDbType.Bit).Value = includeClosed
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    Public Shared Function SaveDocument(ByVal docRef As String,
                                        ByVal docDate As Date,
                                        ByVal supplierCode As String,
                                        ByVal supplierName As String,
                                        ByVal mobile As String,
                                        ByVal locCode As String,
                                        ByVal locName As String,
                                        ByVal otherRef As String,
                                        ByVal remarks As String,
                                        ByVal status As String,
                                        ByVal returnLines As DataTable,
                                        ByVal receiveLines As DataTable,
                                        ByRef savedDocRef As String,
                                        ByRef message As String) As Boolean
        ' Single save/post entry point with returned and replacement lines.
        ' It is routed into the split workflow instead of writing both line
        ' types as stock or combining both under one receipt_group_ref.
        Dim receiptGroupRef As String = Nz(docRef)
        ' The receipt group is the document reference plus "-RCV", so "A1" gives "A1-RCV". A new
        ' document has no reference yet, so its group is built after PostOutgoing returns one.
        If receiptGroupRef <> "" Then
            receiptGroupRef = receiptGroupRef & "-RCV"
        End If

        ' The fallback "" still becomes "O" through the second Nz inside NormalizeStatus, so a
        ' blank status lands in Case Else and saves a draft, like any status other than P.
        Select Case NormalizeStatus(status, "")
            Case StatusLegacyPosted
                ' Each call commits on its own. If PostReceipt or CompleteReplacement later fails,
                ' the outgoing posting stays committed and the document is left at S or R.
                If Not PostOutgoing(docRef, docDate, Nothing, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, "", returnLines, receiveLines, receiptGroupRef, docDate, savedDocRef, message) Then
                    Return False
                End If

                ' The receive lines already went through SaveDraft inside PostOutgoing as unposted
                ' IN lines. PostReceipt deletes and re-inserts them under the group reference and
                ' then posts them.
                If CountRealLines(receiveLines) > 0 Then
                    If receiptGroupRef = "" Then receiptGroupRef = savedDocRef & "-RCV"
                    If Not PostReceipt(savedDocRef, docDate, Nothing, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, "", receiveLines, receiptGroupRef, docDate, message) Then
                        Return False
                    End If
                End If
                Return CompleteReplacement(savedDocRef, "Legacy posted replacement", Code.usr_id, message)

            Case Else
                Return SaveDraft(docRef, docDate, Nothing, supplierCode, supplierName, mobile, locCode, locName, otherRef, remarks, "", returnLines, receiveLines, receiptGroupRef, docDate, savedDocRef, message)
        End Select
    End Function

    ''' <summary>
    ''' The location is checked before the supplier, so when both are missing the location message
    ''' is returned. The reference is not checked here.
    ''' </summary>
    Private Shared Function ValidateHeader(ByVal docRef As String,
                                           ByVal supplierCode As String,
                                           ByVal locCode As String,
                                           ByRef message As String) As Boolean
        If String.IsNullOrWhiteSpace(locCode) Then
            message = "Please choose inventory location."
            Return False
        End If

        If String.IsNullOrWhiteSpace(supplierCode) Then
            message = "Please choose supplier."
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Upserts the header by DOC_REF alone. An insert also sets COMPANY to '01', CREATE_DATE and
    ''' Loc_curr, which an update leaves as they were. Every call rewrites the status, USR,
    ''' modifiy_date and branch_code from the current session values, so the status passed in
    ''' decides the document's stage.
    ''' </summary>
    Private Shared Sub SaveHeader(ByVal con As SqlConnection,
                                  ByVal tran As SqlTransaction,
                                  ByVal docRef As String,
                                  ByVal docDate As Date,
                                  ByVal expectedReturnDate As Date?,
                                  ByVal supplierCode As String,
                                  ByVal supplierName As String,
                                  ByVal mobile As String,
                                  ByVal locCode As String,
                                  ByVal locName As String,
                                  ByVal otherRef As String,
                                  ByVal remarks As String,
                                  ByVal closeReason As String,
                                  ByVal status As String)
        Dim sql As String =
            "IF EXISTS (SELECT 1 FROM PO_RPL_HEADER WHERE DOC_REF=@doc_ref) " &
            "BEGIN " &
            "UPDATE PO_RPL_HEADER SET DOC_DATE=@doc_date, expected_return_date=@expected_return_date, SUPP_CODE=@supp_code, SUPP_NAME=@supp_name, MOBILE=@mobile, " &
            "locn_code=@locn_code, locn_name=@locn_name, SUPP_ref=@supp_ref, ANAL1=@remarks, close_reason=@close_reason, status=@status, USR=@usr, modifiy_date=GETDATE(), branch_code=@branch_code " &
            "WHERE DOC_REF=@doc_ref; " &
            "END " &
            "ELSE " &
            "BEGIN " &
            "INSERT INTO PO_RPL_HEADER (COMPANY,DOC_REF,DOC_TYPE,DOC_DATE,expected_return_date,SUPP_CODE,SUPP_NAME,MOBILE,locn_code,locn_name,SUPP_ref,ANAL1,close_reason,status,USR,CREATE_DATE,Loc_curr,branch_code) " &
            "VALUES ('01',@doc_ref,@doc_type,@doc_date,@expected_return_date,@supp_code,@supp_name,@mobile,@locn_code,@locn_name,@supp_ref,@remarks,@close_reason,@status,@usr,GETDATE(),@loc_curr,@branch_code); " &
            "END"

        Using cmd As New SqlCommand(sql, con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
            cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = docDate
            cmd.Parameters.Add("@expected_return_date", SqlDbType.DateTime).Value = DateNullableOrDbNull(expectedReturnDate)
            cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = Nz(supplierCode)
            cmd.Parameters.Add("@supp_name", SqlDbType.NVarChar, -1).Value = Nz(supplierName)
            cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = Nz(mobile)
            cmd.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = Nz(locCode)
            cmd.Parameters.Add("@locn_name", SqlDbType.NVarChar, -1).Value = Nz(locName)
            cmd.Parameters.Add("@supp_ref", SqlDbType.VarChar, 50).Value = Nz(otherRef)
            cmd.Parameters.Add("@remarks", SqlDbType.NVarChar, -1).Value = Nz(remarks)
            cmd.Parameters.Add("@close_reason", SqlDbType.NVarChar, -1).Value = Nz(closeReason)
            cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = NormalizeStatus(status)
            cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = Nz(Code.usr_id)
            cmd.Parameters.Add("@loc_curr", SqlDbType.VarChar, 50).Value = Nz(Code.Default_Currency_Code)
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Nz(Code.Branch_Code)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Removes the unposted lines of one type. An empty group removes every group, while a
    ''' non-empty one removes only lines whose receipt_group_ref equals it. Lines with stock_posted
    ''' = 1 are never deleted.
    ''' </summary>
    Private Shared Sub DeleteUnpostedLines(ByVal con As SqlConnection,
                                           ByVal tran As SqlTransaction,
                                           ByVal docRef As String,
                                           ByVal lineType As String,
                                           ByVal receiptGroupRef As String)
        Dim sql As String = "DELETE FROM PO_RPL_DETAIL WHERE DOC_REF=@doc_ref AND LINE_TYPE=@line_type AND ISNULL(stock_posted,0)=0 AND (@receipt_group_ref='' OR ISNULL(receipt_group_ref,'')=@receipt_group_ref);"
        Using cmd As New SqlCommand(sql, con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            cmd.Parameters.Add("@receipt_group_ref", SqlDbType.VarChar, 50).Value = Nz(receiptGroupRef)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Inserts eligible grid rows as unposted lines. It skips deleted rows, rows without an item
    ''' code, rows with qty 0 or less, and rows whose positive trn is in postedTrns. A Nothing table
    ''' does nothing, and a Nothing set is treated as empty.
    ''' </summary>
    Private Shared Sub SaveLines(ByVal con As SqlConnection,
                                 ByVal tran As SqlTransaction,
                                 ByVal docRef As String,
                                 ByVal locCode As String,
                                 ByVal lines As DataTable,
                                 ByVal lineType As String,
                                 ByVal receiptGroupRef As String,
                                 ByVal receiptDate As Date?,
                                 ByVal postedTrns As HashSet(Of Integer))
        If lines Is Nothing Then
            Exit Sub
        End If

        If postedTrns Is Nothing Then
            postedTrns = New HashSet(Of Integer)
        End If

        Dim sql As String = "INSERT INTO PO_RPL_DETAIL (DOC_REF,DOC_TYPE,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,barcode,ITEM_UNIT,ITEM_FACTOR,ITEM_QTY,UNIT_COST,COST_PER_UNIT,batch_ref,expire_date,production_date,stock_type,comment,receipt_group_ref,receipt_date,stock_posted,USR) " &
                            "VALUES (@doc_ref,@doc_type,@line_type,@locn_code,@item_code,@item_name,@barcode,@unit,@factor,@qty,@unit_cost,@cost_per_unit,@batch_ref,@expire_date,@production_date,@stock_type,@comment,@receipt_group_ref,@receipt_date,0,@usr);"

        For Each dr As DataRow In lines.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            If String.IsNullOrWhiteSpace(Nz(dr("item_code"))) Then
                Continue For
            End If

            ' This uses the same item code and qty test as CountRealLines, so the count that
            ' callers check equals the number of rows this loop can insert, apart from posted-trn
            ' skips.
            If NzDec(dr("qty"), 0D) <= 0 Then
                Continue For
            End If

            Dim trn As Integer = NzInt(dr("trn"), 0)
            If trn > 0 AndAlso postedTrns.Contains(trn) Then
                Continue For
            End If

            Using cmd As New SqlCommand(sql, con, tran)
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
                cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
                ' Each line is stored with the header location passed in, and the row's own
                ' locn_code value is ignored.
                cmd.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = Nz(locCode)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = Nz(dr("item_code"))
                cmd.Parameters.Add("@item_name", SqlDbType.NVarChar, -1).Value = Nz(dr("item_name"))
                cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = Nz(dr("barcode"))
                cmd.Parameters.Add("@unit", SqlDbType.VarChar, 50).Value = Nz(dr("unit"))
                ' A null factor is stored as 1, but 0 is stored as it is. The readers in this
                ' class treat a stored 0 as 1 through NULLIF.
                cmd.Parameters.Add("@factor", SqlDbType.Decimal).Value = NzDec(dr("factor"), 1D)
                cmd.Parameters.Add("@qty", SqlDbType.Decimal).Value = NzDec(dr("qty"), 0D)
                cmd.Parameters.Add("@unit_cost", SqlDbType.Decimal).Value = NzDec(dr("unit_cost"), 0D)
                ' A missing cost_per_unit falls back to the row's unit_cost, and then to 0.
                cmd.Parameters.Add("@cost_per_unit", SqlDbType.Decimal).Value = NzDec(dr("cost_per_unit"), NzDec(dr("unit_cost"), 0D))
                cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = Nz(dr("batch_ref"))
                cmd.Parameters.Add("@expire_date", SqlDbType.DateTime).Value = DateOrDbNull(dr("expire_date"))
                cmd.Parameters.Add("@production_date", SqlDbType.DateTime).Value = DateOrDbNull(dr("production_date"))
                cmd.Parameters.Add("@stock_type", SqlDbType.VarChar, 50).Value = Nz(dr("stock_type"))
                cmd.Parameters.Add("@comment", SqlDbType.NVarChar, -1).Value = Nz(dr("comment"))
                ' OUT lines always get an empty group and a NULL receipt date. IN lines take the
                ' receipt values passed by the caller.
                cmd.Parameters.Add("@receipt_group_ref", SqlDbType.VarChar, 50).Value = If(lineType = "IN", Nz(receiptGroupRef), "")
                cmd.Parameters.Add("@receipt_date", SqlDbType.DateTime).Value = If(lineType = "IN", DateNullableOrDbNull(receiptDate), DBNull.Value)
                cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = Nz(Code.usr_id)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Reads the unposted lines of one type, and of one receipt group when the group is non-empty,
    ''' into a table built by CreateLineTable, so PostOutgoing can hand it to HasEnoughStock with
    ''' the expected column names and types.
    ''' </summary>
    Private Shared Function LoadUnpostedLines(ByVal con As SqlConnection,
                                              ByVal tran As SqlTransaction,
                                              ByVal docRef As String,
                                              ByVal lineType As String,
                                              ByVal receiptGroupRef As String) As DataTable
        Dim dt As DataTable = CreateLineTable("unposted")
        Dim sql As String = "SELECT TRN AS trn, LINE_TYPE AS line_type, LOCN_CODE AS locn_code, ITEM_CODE AS item_code, ITEM_DESCR AS item_name, barcode, ITEM_UNIT AS unit, ITEM_FACTOR AS factor, ITEM_QTY AS qty, UNIT_COST AS unit_cost, COST_PER_UNIT AS cost_per_unit, batch_ref, expire_date, production_date, stock_type, comment, receipt_group_ref, receipt_date, ISNULL(stock_posted,0) AS stock_posted, posted_phase, posted_at, posted_by " &
                            "FROM PO_RPL_DETAIL WHERE DOC_REF=@doc_ref AND LINE_TYPE=@line_type AND ISNULL(stock_posted,0)=0 AND (@receipt_group_ref='' OR ISNULL(receipt_group_ref,'')=@receipt_group_ref) ORDER BY TRN;"

        Using cmd As New SqlCommand(sql, con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            cmd.Parameters.Add("@receipt_group_ref", SqlDbType.VarChar, 50).Value = Nz(receiptGroupRef)
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Collects the TRNs of lines of the given type that already have stock_posted = 1. A NULL TRN
    ''' becomes 0, which SaveLines never matches because it tests only positive trn values.
    ''' </summary>
    Private Shared Function LoadPostedTranIds(ByVal con As SqlConnection,
                                              ByVal tran As SqlTransaction,
                                              ByVal docRef As String,
                                              ByVal lineType As String) As HashSet(Of Integer)
        Dim ids As New HashSet(Of Integer)

        Using cmd As New SqlCommand("SELECT TRN FROM PO_RPL_DETAIL WHERE DOC_REF=@doc_ref AND LINE_TYPE=@line_type AND ISNULL(stock_posted,0)=1;", con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            Using dr As SqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    ids.Add(NzInt(dr("TRN"), 0))
                End While
            End Using
        End Using

        Return ids
    End Function

    ''' <summary>
    ''' Uses the same filter as DeleteUnpostedLines and LoadUnpostedLines, so the count equals what
    ''' those would delete or load. An empty group counts every group.
    ''' </summary>
    Private Shared Function CountUnpostedLines(ByVal con As SqlConnection,
                                               ByVal tran As SqlTransaction,
                                               ByVal docRef As String,
                                               ByVal lineType As String,
                                               ByVal receiptGroupRef As String) As Integer
        Using cmd As New SqlCommand("SELECT COUNT(1) FROM PO_RPL_DETAIL WHERE DOC_REF=@doc_ref AND LINE_TYPE=@line_type AND ISNULL(stock_posted,0)=0 AND (@receipt_group_ref='' OR ISNULL(receipt_group_ref,'')=@receipt_group_ref);", con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            cmd.Parameters.Add("@receipt_group_ref", SqlDbType.VarChar, 50).Value = Nz(receiptGroupRef)
            Return NzInt(cmd.ExecuteScalar(), 0)
        End Using
    End Function

    ''' <summary>
    ''' Runs the phase posting procedure for one document, line type and receipt group, with the
    ''' posting period split from phaseDate: month 3 gives prd "03", and the year is formatted with
    ''' four digits.
    ''' </summary>
    Private Shared Sub PostPhase(ByVal con As SqlConnection,
                                 ByVal tran As SqlTransaction,
                                 ByVal docRef As String,
                                 ByVal lineType As String,
                                 ByVal receiptGroupRef As String,
                                 ByVal phaseDate As Date,
                                 ByVal postedBy As String)
        Dim prd As String = phaseDate.Month.ToString("00")
        Dim yr As String = phaseDate.Year.ToString("0000")

        Using cmd As New SqlCommand("UPDATESC_TRAN_RPL_PHASE", con, tran)
            cmd.CommandType = CommandType.StoredProcedure
            ' A CommandTimeout of 0 lets the procedure run with no client-side time limit. It
            ' still runs inside the caller's transaction.
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@line_type", SqlDbType.VarChar, 10).Value = lineType
            cmd.Parameters.Add("@receipt_group_ref", SqlDbType.VarChar, 50).Value = Nz(receiptGroupRef)
            cmd.Parameters.Add("@prd", SqlDbType.VarChar, 50).Value = prd
            cmd.Parameters.Add("@year", SqlDbType.VarChar, 50).Value = yr
            cmd.Parameters.Add("@posted_by", SqlDbType.VarChar, 50).Value = Nz(postedBy)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the reversal procedure for the whole document under the caller's transaction.
    ''' ReverseReplacement calls it only after its checks pass and only on posted statuses.
    ''' </summary>
    Private Shared Sub ReversePostedStock(ByVal con As SqlConnection,
                                          ByVal tran As SqlTransaction,
                                          ByVal docRef As String,
                                          ByVal postedBy As String)
        Using cmd As New SqlCommand("UPDATESC_TRAN_RPL_REVERSE", con, tran)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@posted_by", SqlDbType.VarChar, 50).Value = Nz(postedBy)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Sums IN lines that are posted and not flagged reversed, grouped by location, item and batch
    ''' in base units, and checks each group against current stock. OUT lines are not checked here.
    ''' The first shortfall sets the message and returns False.
    ''' </summary>
    Private Shared Function HasEnoughStockForPostedReceiptReversal(ByVal con As SqlConnection,
                                                                   ByVal tran As SqlTransaction,
                                                                   ByVal docRef As String,
                                                                   ByRef message As String) As Boolean
        ' Receipt reversal removes stock that was previously added. Validate the
        ' full reversal before updating anything.
        Dim sql As String = "SELECT LOCN_CODE, ITEM_CODE, batch_ref, SUM(ITEM_QTY * ISNULL(NULLIF(ITEM_FACTOR,0),1)) AS qty " &
                            "FROM PO_RPL_DETAIL " &
                            "WHERE DOC_REF=@doc_ref AND LINE_TYPE='IN' AND ISNULL(stock_posted,0)=1 AND ISNULL(reversed,0)=0 " &
                            "GROUP BY LOCN_CODE, ITEM_CODE, batch_ref;"
        Dim rows As List(Of Tuple(Of String, String, String, Decimal))

        Using cmd As New SqlCommand(sql, con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            Using dr As SqlDataReader = cmd.ExecuteReader()
                rows = New List(Of Tuple(Of String, String, String, Decimal))()
                While dr.Read()
                    rows.Add(Tuple.Create(Nz(dr("LOCN_CODE")), Nz(dr("ITEM_CODE")), Nz(dr("batch_ref")), NzDec(dr("qty"), 0D)))
                End While
                ' The reader is closed before the per-row queries, so the same connection and
                ' transaction are free to run the availability commands that follow.
                dr.Close()

                For Each row In rows
                    ' Groups with no item code, or with a total of 0 or less, have nothing to
                    ' remove and are skipped.
                    If row.Item2 = "" OrElse row.Item4 <= 0D Then Continue For

                    ' Each group is compared with the item's whole SC_QTY total at that group's
                    ' location. For example, 3 received at factor 10 gives 30 required, and with
                    ' 25 available the message reads "Available=25, required=30". The "0.###"
                    ' format shows up to three decimals.
                    Using stockCmd As New SqlCommand("SELECT ISNULL(SUM(qty),0) FROM SC_QTY WHERE item_code=@item_code AND locn=@locn;", con, tran)
                        stockCmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = row.Item2
                        stockCmd.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = row.Item1
                        Dim available As Decimal = NzDec(stockCmd.ExecuteScalar(), 0D)
                        If available < row.Item4 Then
                            message = "Cannot reverse received replacement item " & row.Item2 &
                                      ". Available=" & available.ToString("0.###") &
                                      ", required=" & row.Item4.ToString("0.###")
                            Return False
                        End If
                    End Using

                    ' Batched groups must also fit within the batch's on_hand in
                    ' sc_batch_item_master. Unbatched groups face only the item check.
                    If row.Item3.Trim() <> "" Then
                        Using batchCmd As New SqlCommand("SELECT ISNULL(SUM(on_hand),0) FROM sc_batch_item_master WHERE item_code=@item_code AND loc_code=@locn AND batch_ref=@batch_ref;", con, tran)
                            batchCmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = row.Item2
                            batchCmd.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = row.Item1
                            batchCmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = row.Item3
                            Dim available As Decimal = NzDec(batchCmd.ExecuteScalar(), 0D)
                            If available < row.Item4 Then
                                message = "Cannot reverse received replacement item " & row.Item2 & ", batch " & row.Item3 &
                                          ". Available=" & available.ToString("0.###") &
                                          ", required=" & row.Item4.ToString("0.###")
                                Return False
                            End If
                        End Using
                    End If
                Next
            End Using
        End Using

        Return True
    End Function

    ''' <summary>
    ''' A blank reference or a missing header both read as draft. ISNULL in the SQL and
    ''' NormalizeStatus make NULL, padded or lowercase stored values compare equal to the constants.
    ''' </summary>
    Private Shared Function LoadCurrentStatus(ByVal con As SqlConnection,
                                              ByVal tran As SqlTransaction,
                                              ByVal docRef As String) As String
        If String.IsNullOrWhiteSpace(docRef) Then
            Return StatusDraft
        End If

        Using cmd As New SqlCommand("SELECT TOP 1 ISNULL(status,'O') FROM PO_RPL_HEADER WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
            Dim result As Object = cmd.ExecuteScalar()
            If result Is Nothing OrElse result Is DBNull.Value Then
                Return StatusDraft
            End If

            Return NormalizeStatus(result)
        End Using
    End Function

    ''' <summary>
    ''' Asks the shared generator for a reference for this type and branch, using a blank command
    ''' bound to the open transaction, and keeps the first non-empty value that no header already
    ''' uses. After 20 failed tries it throws, and SaveDraft's catch turns that into the user
    ''' message.
    ''' </summary>
    Private Shared Function GenerateAvailableDocRef(ByVal con As SqlConnection,
                                                    ByVal tran As SqlTransaction) As String
        Dim attempts As Integer = 0

        Do
            attempts = attempts + 1

            Dim generatedRef As String = ""
            Using cmd As New SqlCommand("", con, tran)
                generatedRef = Nz(LanriDex.LanriDex.Auto_Generate(cmd, DocType, Code.Branch_Code))
            End Using

            If generatedRef <> "" AndAlso Not HeaderExists(con, tran, generatedRef) Then
                Return generatedRef
            End If
        Loop While attempts < 20

        Throw New InvalidOperationException("Could not generate a unique purchase replacement reference.")
    End Function

    ''' <summary>
    ''' Checks DOC_REF together with DOC_TYPE. A blank reference counts as absent, without a query.
    ''' </summary>
    Private Shared Function HeaderExists(ByVal con As SqlConnection,
                                         ByVal tran As SqlTransaction,
                                         ByVal docRef As String) As Boolean
        If String.IsNullOrWhiteSpace(docRef) Then
            Return False
        End If

        Using cmd As New SqlCommand("SELECT COUNT(1) FROM PO_RPL_HEADER WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type;", con, tran)
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = DocType
            Return NzInt(cmd.ExecuteScalar(), 0) > 0
        End Using
    End Function

    ''' <summary>
    ''' Adds up the base-unit quantity needed per item and per item-and-batch, then compares each
    ''' total with stock at locCode. The first shortfall sets the message and returns False. A
    ''' Nothing table passes.
    ''' </summary>
    Private Shared Function HasEnoughStock(ByVal con As SqlConnection,
                                           ByVal tran As SqlTransaction,
                                           ByVal locCode As String,
                                           ByVal returnLines As DataTable,
                                           ByRef message As String) As Boolean
        If returnLines Is Nothing Then
            Return True
        End If

        ' Keys ignore case, so lines for "abc" and "ABC" add up against a single stock lookup.
        Dim itemNeeded As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
        Dim batchNeeded As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

        For Each dr As DataRow In returnLines.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            Dim itemCode As String = Nz(dr("item_code"))
            If String.IsNullOrWhiteSpace(itemCode) Then
                Continue For
            End If

            ' qty times factor, where a null or 0 factor counts as 1. Two lines of one item, 2 at
            ' factor 6 and 3 at factor 1, need 15 in total.
            Dim qtyStock As Decimal = NzDec(dr("qty"), 0D) * If(NzDec(dr("factor"), 1D) = 0D, 1D, NzDec(dr("factor"), 1D))
            If itemNeeded.ContainsKey(itemCode) Then
                itemNeeded(itemCode) += qtyStock
            Else
                itemNeeded.Add(itemCode, qtyStock)
            End If

            Dim batchNo As String = Nz(dr("batch_ref")).Trim()
            If batchNo <> "" Then
                ' The key joins the item and batch with "|". A key splits into exactly two parts
                ' only when neither value contains "|", and the check below passes over any key
                ' that does not.
                Dim batchKey As String = itemCode & "|" & batchNo
                If batchNeeded.ContainsKey(batchKey) Then
                    batchNeeded(batchKey) += qtyStock
                Else
                    batchNeeded.Add(batchKey, qtyStock)
                End If
            End If
        Next

        ' Availability is the SUM of every SC_QTY row for the item at the location. Each item is
        ' checked once, on its total across all lines.
        For Each pair As KeyValuePair(Of String, Decimal) In itemNeeded
            Using cmd As New SqlCommand("SELECT ISNULL(SUM(qty),0) FROM SC_QTY WHERE item_code=@item_code AND locn=@locn;", con, tran)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = pair.Key
                cmd.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = locCode
                Dim available As Decimal = NzDec(cmd.ExecuteScalar(), 0D)
                If available < pair.Value Then
                    message = "Not enough stock for item " & pair.Key & ". Available=" & available.ToString("0.###") & ", required=" & pair.Value.ToString("0.###")
                    Return False
                End If
            End Using
        Next

        For Each pair As KeyValuePair(Of String, Decimal) In batchNeeded
            Dim parts() As String = pair.Key.Split(New Char() {"|"c})
            If parts.Length <> 2 Then
                Continue For
            End If

            Using cmd As New SqlCommand("SELECT ISNULL(SUM(on_hand),0) FROM sc_batch_item_master WHERE item_code=@item_code AND loc_code=@locn AND batch_ref=@batch_ref;", con, tran)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = parts(0)
                cmd.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = locCode
                cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = parts(1)
                Dim available As Decimal = NzDec(cmd.ExecuteScalar(), 0D)
                If available < pair.Value Then
                    message = "Not enough batch stock for item " & parts(0) & ", batch " & parts(1) & ". Available=" & available.ToString("0.###") & ", required=" & pair.Value.ToString("0.###")
                    Return False
                End If
            End Using
        Next

        Return True
    End Function

    ''' <summary>
    ''' Counts non-deleted rows that have an item code and a qty above 0. The save and post methods
    ''' use it to refuse empty grids before opening a connection.
    ''' </summary>
    Private Shared Function CountRealLines(ByVal lines As DataTable) As Integer
        Dim n As Integer = 0
        If lines Is Nothing Then
            Return 0
        End If

        For Each dr As DataRow In lines.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If

            If Not String.IsNullOrWhiteSpace(Nz(dr("item_code"))) AndAlso NzDec(dr("qty"), 0D) > 0D Then
                n += 1
            End If
        Next

        Return n
    End Function

    ''' <summary>
    ''' Gives the same labels as the Status CASE in the SQL queries, so grids and single-document
    ''' views agree. P and C both give Completed, and any unknown code gives Draft.
    ''' </summary>
    Public Shared Function StatusText(ByVal status As String) As String
        Select Case NormalizeStatus(status)
            Case StatusCompleted, StatusLegacyPosted
                Return "Completed"
            Case StatusSentToSupplier
                Return "Sent To Supplier"
            Case StatusPartialReceived
                Return "Partial Received"
            Case StatusDeleted
                Return "Deleted/Reversed"
            Case Else
                Return "Draft"
        End Select
    End Function

    ''' <summary>
    ''' Completed, legacy posted and reversed documents are read-only. Drafts, sent and partial
    ''' documents can still be edited.
    ''' </summary>
    Public Shared Function IsReadOnlyStatus(ByVal status As String) As Boolean
        Select Case NormalizeStatus(status)
            Case StatusCompleted, StatusLegacyPosted, StatusDeleted
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Only S and R accept receipts, and the same test gates PostReceipt, SaveReceiptDraft and
    ''' CompleteReplacement.
    ''' </summary>
    Public Shared Function CanReceiveStatus(ByVal status As String) As Boolean
        Dim normalized As String = NormalizeStatus(status)
        Return normalized = StatusSentToSupplier OrElse normalized = StatusPartialReceived
    End Function

    Public Shared Function CanReverseStatus(ByVal status As String) As Boolean
        ' Draft reversal cancels the document. Posted reversal restores received
        ' replacement stock and keeps an audit trail.
        Dim normalized As String = NormalizeStatus(status)
        Return IsDraftStatus(normalized) OrElse CanReversePostedStatus(normalized)
    End Function

    Private Shared Function CanReversePostedStatus(ByVal status As String) As Boolean
        Dim normalized As String = NormalizeStatus(status)
        Return normalized = StatusSentToSupplier OrElse normalized = StatusPartialReceived OrElse normalized = StatusCompleted OrElse normalized = StatusLegacyPosted
    End Function

    ''' <summary>
    ''' Nothing, blank and lowercase 'o' all count as draft after normalizing. An unknown code such
    ''' as 'X' counts neither as draft nor as receivable.
    ''' </summary>
    Public Shared Function IsDraftStatus(ByVal status As String) As Boolean
        Dim normalized As String = NormalizeStatus(status)
        Return normalized = "" OrElse normalized = StatusDraft
    End Function

    ''' <summary>
    ''' Trims and upper-cases, so " s " becomes "S". Nothing or a blank value takes the fallback,
    ''' and a blank fallback is replaced by "O".
    ''' </summary>
    Private Shared Function NormalizeStatus(ByVal value As Object, Optional ByVal fallback As String = StatusDraft) As String
        Dim result As String = Nz(value, fallback).Trim().ToUpperInvariant()
        If result = "" Then
            result = Nz(fallback, StatusDraft).Trim().ToUpperInvariant()
        End If
        Return result
    End Function

    Private Shared Function HasColumn(ByVal con As SqlConnection,
                                      ByVal tableName As String,
                                      ByVal columnName As String) As Boolean
        ' Older databases may not have the newer RPL columns yet; callers fall
        ' back to a legacy SELECT shape when a column is missing.
        Using cmd As New SqlCommand("SELECT CASE WHEN COL_LENGTH(@table_name, @column_name) IS NULL THEN 0 ELSE 1 END;", con)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 128).Value = "dbo." & tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return NzInt(cmd.ExecuteScalar(), 0) = 1
        End Using
    End Function

    ''' <summary>
    ''' Converts a grid cell to a date through its string form. Null, unparsable values and years of
    ''' 1900 or earlier, such as a default minimum value, become DBNull.
    ''' </summary>
    Private Shared Function DateOrDbNull(ByVal value As Object) As Object
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return DBNull.Value
        End If

        Dim d As Date
        If Date.TryParse(value.ToString(), d) AndAlso d.Year > 1900 Then
            Return d
        End If

        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Same rule for nullable dates: no value, or a year of 1900 or earlier, is stored as NULL.
    ''' </summary>
    Private Shared Function DateNullableOrDbNull(ByVal value As Date?) As Object
        If value.HasValue AndAlso value.Value.Year > 1900 Then
            Return value.Value
        End If

        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Nothing, DBNull and whitespace-only text all return the fallback. Other text is returned
    ''' untrimmed, so " A " stays " A ".
    ''' </summary>
    Private Shared Function Nz(ByVal value As Object, Optional ByVal fallback As String = "") As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return fallback
        End If

        Dim s As String = value.ToString()
        If String.IsNullOrWhiteSpace(s) Then
            Return fallback
        End If

        Return s
    End Function

    ''' <summary>
    ''' Parses through ToString with the current culture. Null or text that does not parse gives the
    ''' fallback, and a parsed 0 stays 0.
    ''' </summary>
    Private Shared Function NzDec(ByVal value As Object, ByVal fallback As Decimal) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return fallback
        End If

        Dim d As Decimal
        If Decimal.TryParse(value.ToString(), d) Then
            Return d
        End If

        Return fallback
    End Function

    ''' <summary>
    ''' Parses through ToString, so counts and TRN values convert. Decimal text such as "3.0" does
    ''' not parse as an Integer and gives the fallback.
    ''' </summary>
    Private Shared Function NzInt(ByVal value As Object, ByVal fallback As Integer) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return fallback
        End If

        Dim i As Integer
        If Integer.TryParse(value.ToString(), i) Then
            Return i
        End If

        Return fallback
    End Function

    ''' <summary>
    ''' Holds the defaults GetItemDefault found for an item: its name, preferred barcode and unit, a
    ''' factor that is never 0, a cost and a stock type.
    ''' </summary>
    Public Class ItemLookupResult
        Public Property ItemCode As String
        Public Property ItemName As String
        Public Property Barcode As String
        Public Property Unit As String
        Public Property Factor As Decimal
        Public Property UnitCost As Decimal
        Public Property StockType As String
    End Class
End Class
