' Posts Business Incubator stock actions into the shared inventory and purchasing tables, and
' removes them again. PostSharedStockActionMovement picks a receive or damage path from the action
' type. The receive path writes a PINV purchase document and the damage path writes a DI
' stock-transfer document; both then write batch transactions, run the stock procedures, adjust
' the barcode balance and normalize the stock rows. RemoveSharedStockPosting undoes a posting: it
' reverses the net batch deltas, deletes the batch and document rows, and refreshes the statistics
' keys it captured first. Every helper resets and reuses the one SqlCommand it is given, and the
' UPDLOCK/HOLDLOCK reads keep their locks until the caller's transaction ends.
Imports System.Web.Script.Serialization
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports GreenTech

Partial Public NotInheritable Class BusinessIncubatorRepository

#Region "Stock"
    ''' <summary>
    ''' Returns the contract's active stock actions in id order; a row whose status is NULL counts
    ''' as ACTIVE. The lock hints keep the rows locked until the enclosing transaction ends, so
    ''' concurrent edits to the same contract wait.
    ''' </summary>
    Private Shared Function LoadContractStockActionRows(cmd As SqlClient.SqlCommand, contractId As Integer) As DataTable
        Dim tbl = New DataTable
        ' The command is shared with every other helper here, so earlier parameters must be
        ' cleared before new ones are added.
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
SELECT stock_action_id,
       contract_id,
       item_code,
       action_type,
       batch_ref,
       barcode,
       qty,
       product_date,
       expire_date,
       loc_code,
       created_date
FROM business_incubator_stock_action WITH (UPDLOCK, HOLDLOCK)
WHERE contract_id = @contract_id
  AND ISNULL(status, 'ACTIVE') = 'ACTIVE'
ORDER BY stock_action_id;"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        Using da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(tbl)
        End Using
        Return tbl
    End Function

    ''' <summary>
    ''' Nets all pending ('P' or NULL status) batch transactions written under this action's
    ''' document reference, one row per item, barcode, batch and location, with empty strings
    ''' standing in for NULLs.
    ''' </summary>
    Private Shared Function LoadBusinessIncubatorBatchTransactionGroups(cmd As SqlClient.SqlCommand, stockActionId As Integer) As DataTable
        Dim tbl = New DataTable
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Inbound document types add the quantity as written, outbound types always subtract its
        ' absolute value, and ST counts by its own sign. For example GRN 10, DI 4 and ST -2 give a
        ' stock_delta of 10 - 4 - 2 = 4, and a DI of -4 still gives -4. Unlisted types add 0.
        cmd.CommandText =
            "
SELECT ISNULL(item_code, '') AS item_code,
       ISNULL(barcode, '') AS barcode,
       ISNULL(batch_ref, '') AS batch_ref,
       ISNULL(loc_code, '') AS loc_code,
       SUM(CASE
               WHEN UPPER(ISNULL(doc_type, '')) IN ('GRN','LI','SR','PC','OB','PINV') THEN ISNULL(qty, 0)
               WHEN UPPER(ISNULL(doc_type, '')) = 'ST' AND ISNULL(qty, 0) > 0 THEN ISNULL(qty, 0)
               WHEN UPPER(ISNULL(doc_type, '')) IN ('BS','DT','PR','PN','LO','DI','IN','CAR_M') THEN -ABS(ISNULL(qty, 0))
               WHEN UPPER(ISNULL(doc_type, '')) = 'ST' AND ISNULL(qty, 0) < 0 THEN -ABS(ISNULL(qty, 0))
               ELSE 0
           END) AS stock_delta,
       COUNT(1) AS row_count
FROM sc_batch_item_trans WITH (UPDLOCK, HOLDLOCK)
WHERE doc_ref COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT
  AND ISNULL(status, 'P') = 'P'
GROUP BY ISNULL(item_code, ''), ISNULL(barcode, ''), ISNULL(batch_ref, ''), ISNULL(loc_code, '');"
        ' The reference comes from BuildActionDocRef, the same value the posting methods use for
        ' docRef, so this finds the rows they wrote.
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        Using da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(tbl)
        End Using
        Return tbl
    End Function

    ''' <summary>
    ''' Stores the batch, barcode and location finally used for an action, passing each through
    ''' CleanText, and stamps the modifying user and time.
    ''' </summary>
    Private Shared Sub UpdateStockActionRecalculateFields(cmd As SqlClient.SqlCommand, stockActionId As Integer, batchRef As String, barcode As String, locCode As String, userId As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
UPDATE business_incubator_stock_action
SET batch_ref = @batch_ref,
    barcode = @barcode,
    loc_code = @loc_code,
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE stock_action_id = @stock_action_id;"
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(batchRef)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Loads the full row of one active stock action under update locks. It throws when the id is
    ''' unknown or the row is no longer ACTIVE, so callers never receive Nothing.
    ''' </summary>
    Private Shared Function LoadStockActionRow(cmd As SqlClient.SqlCommand, stockActionId As Integer) As DataRow
        Dim tbl = New DataTable
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
SELECT TOP 1 *
FROM business_incubator_stock_action WITH (UPDLOCK, HOLDLOCK)
WHERE stock_action_id = @stock_action_id
  AND ISNULL(status, 'ACTIVE') = 'ACTIVE';"
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
        Using da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(tbl)
        End Using
        If tbl.Rows.Count = 0 Then Throw New Exception("Stock action was not found or was already deleted.")
        Return tbl.Rows(0)
    End Function

    ''' <summary>
    ''' Guards an edit: the loaded action must match the given contract, item and action type. Item
    ''' and type are compared case-insensitively after CleanText, so "receive" and "RECEIVE " match.
    ''' </summary>
    Private Shared Sub ValidateLoadedStockAction(actionRow As DataRow, contractId As Integer, itemCode As String, actionType As String)
        If actionRow Is Nothing Then Throw New ArgumentNullException(NameOf(actionRow))
        If Convert.ToInt32(actionRow("contract_id")) <> contractId Then Throw New Exception("Stock action does not belong to this contract.")
        If Not String.Equals(CleanText(Convert.ToString(actionRow("item_code"))), CleanText(itemCode), StringComparison.OrdinalIgnoreCase) Then Throw New Exception("Stock action does not belong to this item.")
        If Not String.Equals(CleanText(Convert.ToString(actionRow("action_type"))), CleanText(actionType), StringComparison.OrdinalIgnoreCase) Then Throw New Exception("Stock action type cannot be changed.")
    End Sub

    ''' <summary>
    ''' Dispatches on the normalized action type. Only "RECEIVE" takes the receive path; every other
    ''' value is posted as damage.
    ''' </summary>
    Private Shared Sub PostSharedStockActionMovement(cmd As SqlClient.SqlCommand, stockActionId As Integer, actionType As String, itemCode As String, barcode As String, batchRef As String, qty As Decimal, productDate As Date?, expireDate As Date?, locCode As String, contract As DataRow, actionDate As Date, userId As String)
        actionType = BusinessIncubatorStockActionTypes.Normalize(actionType)
        If actionType = "RECEIVE" Then
            PostSharedReceiveStock(cmd, stockActionId, itemCode, barcode, batchRef, qty, productDate, expireDate, locCode, contract, actionDate, userId)
            Return
        End If
        PostSharedDamageStock(cmd, stockActionId, itemCode, barcode, batchRef, qty, productDate, expireDate, locCode, contract, actionDate, userId)
    End Sub

    ''' <summary>
    ''' Posts a receive as a PINV purchase document for the contract's supplier. The header and
    ''' detail rows are inserted, then the batch transaction, the stock procedures and the barcode
    ''' balance follow. Unit, name and cost come from the item master and fall back to the default
    ''' unit, the item code and 0.
    ''' </summary>
    Private Shared Sub PostSharedReceiveStock(cmd As SqlClient.SqlCommand, stockActionId As Integer, itemCode As String, barcode As String, batchRef As String, qty As Decimal, productDate As Date?, expireDate As Date?, locCode As String, contract As DataRow, actionDate As Date, userId As String)
        Dim itemInfo = LoadItemStockPostingInfo(cmd, itemCode, barcode)
        Dim docRef = BuildActionDocRef(stockActionId)
        Dim supplierCode = CleanText(Convert.ToString(contract("supp_code")))
        Dim supplierName = CleanText(Convert.ToString(contract("supplier_name")))
        Dim unitCode = ReadPostingText(itemInfo, "unit_code", ShelfRentDefaultUnit)
        Dim itemName = ReadPostingText(itemInfo, "item_name", itemCode)
        Dim unitCost = ReadPostingDecimal(itemInfo, "unit_cost")
        ' The line total is rounded to 3 places away from zero. For example qty 3 at cost 0.1235
        ' gives 0.3705, which becomes 0.371 rather than the banker's 0.370.
        Dim lineTotal = System.Math.Round(qty * unitCost, 3, MidpointRounding.AwayFromZero)
        ' Normalizes the stock and barcode rows before inserting and again after the balance
        ' update, so both the procedures and the final balance work on normalized rows.
        NormalizeStockQuantityRows(cmd, itemCode, locCode)
        NormalizeBarcodeRows(cmd, itemCode, barcode, locCode)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' The header uses the supplier's amounts at rate 1, with local and foreign totals equal,
        ' and marks the row with BUSINESS_INCUBATOR in ANAL2 and Posted_From_Doc_Ref.
        ' DeleteSharedStockDocuments matches these marker columns when it removes the header.
        cmd.CommandText =
            "
INSERT INTO PO_PO_HEADER
    (COMPANY, DOC_REF, DOC_TYPE, DOC_DATE, SUPP_CODE, SUPP_NAME, TEL, MOBILE, ADDRESS, Term_code, Price_code, locn_code, SUPP_ref, SUPP_Date, CURR, RATE, SUPP_AMT, BASE_AMT, DUEDATE, TRAN_AMT, DISC_AMT, DISC_PER, ANAL1, ANAL2, ANAL3, USR, ROLE, CREATE_DATE, Loc_curr, Fax, status, stampdatetime, vat_amt, Posted_From_Doc_Ref, branch_code, modifiy_date, payment_acc_ref)
VALUES
    (@company, @doc_ref, 'PINV', @doc_date, @supp_code, @supp_name, '', '', '', '', @price_code, @loc_code, @supp_ref, @doc_date, @curr, 1, @line_total, @line_total, @doc_date, @line_total, 0, 0, @note, @marker, '', @user_id, @role, GETDATE(), @curr, '', 'BI', GETDATE(), 0, @marker, @branch_code, GETDATE(), '');

INSERT INTO PO_PO_DETAIL
    (barcode, item_cost, DOC_REF, LINE_TYPE, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_UNIT, ITEM_QTY, ITEM_FACTOR, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_PRICE, disc_amt_loc, single_price, vat_amt, comment, local_price, from_doc_ref, from_trn, total_line_discount, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory)
VALUES
    (@barcode, 0, @doc_ref, 'S', @loc_code, @item_code, @item_name, @unit_code, @qty, 1, 0, 0, @line_total, @line_total, @unit_cost, @unit_cost, 0, @line_total, 0, @note, @unit_cost, @marker, 0, 0, @tax_header_id, 0, '', '', '');
SELECT CONVERT(int, SCOPE_IDENTITY());"
        cmd.Parameters.Add("@company", SqlDbType.VarChar, 50).Value = "01"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
        cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = actionDate.Date
        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = supplierCode
        cmd.Parameters.Add("@supp_name", SqlDbType.NVarChar, -1).Value = supplierName
        cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = CleanText(Code.Default_Price_List_code)
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        ' Gives the supplier reference the form BI-STOCK-<id>, e.g. BI-STOCK-42 for action 42.
        cmd.Parameters.Add("@supp_ref", SqlDbType.VarChar, 50).Value = "BI-STOCK-" & stockActionId.ToString
        cmd.Parameters.Add("@curr", SqlDbType.VarChar, 50).Value = CleanText(Code.Default_Currency_Code)
        cmd.Parameters.Add("@note", SqlDbType.NVarChar, -1).Value = "Business Incubator receive stock - " & supplierCode
        cmd.Parameters.Add("@marker", SqlDbType.VarChar, 50).Value = "BUSINESS_INCUBATOR"
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = CleanText(Code.role)
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = CleanText(Code.Branch_Code)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        cmd.Parameters.Add("@unit_cost", SqlDbType.Decimal).Value = unitCost
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@item_name", SqlDbType.NVarChar, -1).Value = itemName
        cmd.Parameters.Add("@unit_code", SqlDbType.VarChar, 50).Value = unitCode
        With cmd.Parameters.Add("@qty", SqlDbType.Decimal)
            .Precision = 18
            .Scale = 3
            .Value = qty
        End With
        cmd.Parameters.Add("@line_total", SqlDbType.Decimal).Value = lineTotal
        cmd.Parameters.Add("@tax_header_id", SqlDbType.Int).Value = Convert.ToInt32(ReadPostingDecimal(itemInfo, "tax_header_id"))
        ' SCOPE_IDENTITY returns the last identity value generated in this batch. That number is
        ' passed to the batch transaction as its document line number.
        Dim transGrnNo = Convert.ToInt32(cmd.ExecuteScalar())
        ' Writes the batch transaction before the procedures run, so the batch row already exists
        ' when they process the document reference.
        WriteBatchTransaction(cmd, stockActionId, transGrnNo, "RECEIVE", itemCode, barcode, batchRef, qty, productDate, expireDate, locCode)
        ExecuteReceiveStockProcedures(cmd, docRef, actionDate)
        ' Receive adds +qty to the barcode balance; the damage path passes -qty.
        UpdateBarcodeBalance(cmd, itemCode, barcode, locCode, qty)
        NormalizeStockQuantityRows(cmd, itemCode, locCode)
        NormalizeBarcodeRows(cmd, itemCode, barcode, locCode)
    End Sub

    ''' <summary>
    ''' Posts damage as a DI stock document at the action's location. The stock check runs before
    ''' anything is written, so a shortage throws without leaving partial rows.
    ''' </summary>
    Private Shared Sub PostSharedDamageStock(cmd As SqlClient.SqlCommand, stockActionId As Integer, itemCode As String, barcode As String, batchRef As String, qty As Decimal, productDate As Date?, expireDate As Date?, locCode As String, contract As DataRow, actionDate As Date, userId As String)
        ' The check gets the negative quantity, i.e. the movement this damage would apply to the
        ' batch at this location.
        EnsureEnoughStock(cmd, itemCode, batchRef, locCode, -qty)
        Dim itemInfo = LoadItemStockPostingInfo(cmd, itemCode, barcode)
        Dim docRef = BuildActionDocRef(stockActionId)
        Dim supplierCode = CleanText(Convert.ToString(contract("supp_code")))
        Dim unitCode = ReadPostingText(itemInfo, "unit_code", ShelfRentDefaultUnit)
        Dim itemName = ReadPostingText(itemInfo, "item_name", itemCode)
        Dim unitCost = ReadPostingDecimal(itemInfo, "unit_cost")
        ' Same rounding as the receive path: qty 2 at cost 1.0005 gives 2.001.
        Dim lineTotal = System.Math.Round(qty * unitCost, 3, MidpointRounding.AwayFromZero)
        ' The location name is looked up so it can be stored in F_LOCN_NAME; an empty code gives
        ' an empty name.
        Dim locationName = GetLocationName(cmd, locCode)
        NormalizeStockQuantityRows(cmd, itemCode, locCode)
        NormalizeBarcodeRows(cmd, itemCode, barcode, locCode)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Header and line share doc_ref and type DI. The header status is 'P', lot_code carries
        ' the batch, and JOB_CODE holds the marker.
        cmd.CommandText =
            "
INSERT INTO SC_TRHD
    (COMPANY, doc_ref, doc_date, doc_type, othr_date, F_LOCN, ANAL1, DETAIL, F_LOCN_NAME, CURR, TOT_COST, STATUS, USR, ROLE, CREATE_DATE, JOB_CODE, modifiy_date)
VALUES
    (@company, @doc_ref, @doc_date, 'DI', @doc_date, @loc_code, @note, @note, @loc_name, @curr, @line_total, 'P', @user_id, @role, GETDATE(), @marker, GETDATE());

INSERT INTO SC_TRLN
    (DOC_REF, DOC_TYPE, ITEM, QTY, FACTOR, UNIT, UNIT_COST, COST_PER_UNIT, item_tot, ITEM_NAME, barcode, comment, lot_code)
VALUES
    (@doc_ref, 'DI', @item_code, @qty, 1, @unit_code, @unit_cost, @unit_cost, @line_total, @item_name, @barcode, @note, @batch_ref);
SELECT CONVERT(int, SCOPE_IDENTITY());"
        cmd.Parameters.Add("@company", SqlDbType.VarChar, 50).Value = "01"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
        cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = actionDate.Date
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        cmd.Parameters.Add("@note", SqlDbType.NVarChar, -1).Value = "Business Incubator damage stock - " & supplierCode
        cmd.Parameters.Add("@marker", SqlDbType.NVarChar, 50).Value = "BUSINESS_INCUBATOR"
        cmd.Parameters.Add("@loc_name", SqlDbType.NVarChar, -1).Value = locationName
        cmd.Parameters.Add("@curr", SqlDbType.VarChar, 50).Value = CleanText(Code.Default_Currency_Code)
        cmd.Parameters.Add("@line_total", SqlDbType.Decimal).Value = lineTotal
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = CleanText(Code.role)
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        With cmd.Parameters.Add("@qty", SqlDbType.Decimal)
            .Precision = 18
            .Scale = 3
            .Value = qty
        End With
        cmd.Parameters.Add("@unit_code", SqlDbType.VarChar, 50).Value = unitCode
        cmd.Parameters.Add("@unit_cost", SqlDbType.Decimal).Value = unitCost
        cmd.Parameters.Add("@item_name", SqlDbType.NVarChar, -1).Value = itemName
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(batchRef)
        ' The identity read here is handed to the batch transaction the same way the receive path
        ' hands over its number.
        Dim trnNo = Convert.ToInt32(cmd.ExecuteScalar())
        WriteBatchTransaction(cmd, stockActionId, trnNo, "DAMAGE", itemCode, barcode, batchRef, qty, productDate, expireDate, locCode)
        ExecuteDamageStockProcedures(cmd, docRef, actionDate)
        ' The damage quantity comes off the barcode balance, mirroring the +qty of a receive.
        UpdateBarcodeBalance(cmd, itemCode, barcode, locCode, -qty)
        NormalizeStockQuantityRows(cmd, itemCode, locCode)
        NormalizeBarcodeRows(cmd, itemCode, barcode, locCode)
    End Sub

    ''' <summary>
    ''' Reverses a posted action. It does nothing when the row is Nothing.
    ''' </summary>
    Private Shared Sub RemoveSharedStockPosting(cmd As SqlClient.SqlCommand, actionRow As DataRow, userId As String)
        If actionRow Is Nothing Then Return
        Dim stockActionId = Convert.ToInt32(actionRow("stock_action_id"))
        ' Captures the item, location, type and date keys before DeleteSharedStockDocuments
        ' removes the SC_TRAN rows they are read from. Reading them afterwards would find nothing
        ' to refresh.
        Dim statisticKeys = LoadActionStockStatisticKeys(cmd, actionRow)
        Dim batchGroups = LoadBusinessIncubatorBatchTransactionGroups(cmd, stockActionId)
        For Each row As DataRow In batchGroups.Rows
            Dim itemCode = CleanText(Convert.ToString(row("item_code")))
            Dim locCode = CleanText(Convert.ToString(row("loc_code")))
            Dim barcode = CleanText(Convert.ToString(row("barcode")))
            Dim stockDelta = ToDecimal(row("stock_delta"))
            ' Groups missing an item or location, or netting to zero, are skipped. For example a
            ' receive of 5 later offset by a damage of 5 adjusts nothing.
            If itemCode = String.Empty OrElse locCode = String.Empty OrElse stockDelta = 0D Then Continue For
            ' A group stored without a barcode is reversed against the item's default barcode.
            If barcode = String.Empty Then barcode = GetDefaultItemBarcode(cmd, itemCode)
            ' Applies the opposite of the net delta: a group with delta 4 moves the balance by -4,
            ' and one with -3 by +3.
            UpdateBarcodeBalance(cmd, itemCode, barcode, locCode, -stockDelta)
            NormalizeBarcodeRows(cmd, itemCode, barcode, locCode)
        Next
        ' Batch rows and documents are deleted only after every balance has been reversed, because
        ' the group query reads those batch rows.
        DeleteBatchTransaction(cmd, stockActionId)
        DeleteSharedStockDocuments(cmd, stockActionId)
        ' Refreshes statistics for the keys captured before deletion.
        RefreshStockStatisticKeys(cmd, statisticKeys, userId)
    End Sub

    ''' <summary>
    ''' Reads the item master fields needed for posting. The unit is S_UNIT, then Unit, then 'PCS'.
    ''' The cost is the first sales-detail buy_price for this item and barcode by Price_Code; when
    ''' that is NULL or zero it uses AVG_COST, and when that is NULL or zero it uses 0.
    ''' </summary>
    Private Shared Function LoadItemStockPostingInfo(cmd As SqlClient.SqlCommand, itemCode As String, barcode As String) As DataRow
        Dim tbl = New DataTable
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
SELECT TOP 1
       m.code AS item_code,
       ISNULL(m.name, '') AS item_name,
       ISNULL(m.S_UNIT, ISNULL(m.Unit, 'PCS')) AS unit_code,
       ISNULL(m.taxHeaderID, 0) AS tax_header_id,
       ISNULL(NULLIF((SELECT TOP 1 sd.buy_price FROM SO_sALES_DETAIL sd WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT AND sd.barcode COLLATE DATABASE_DEFAULT = @barcode COLLATE DATABASE_DEFAULT ORDER BY sd.Price_Code), 0), ISNULL(NULLIF(m.AVG_COST, 0), 0)) AS unit_cost
FROM SC_MAST m WITH (UPDLOCK, HOLDLOCK)
WHERE m.code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        Using da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(tbl)
        End Using
        ' An unknown item stops the posting here, before any document is inserted.
        If tbl.Rows.Count = 0 Then Throw New Exception("Item " & itemCode & " was not found in Item Master.")
        Return tbl.Rows(0)
    End Function

    ''' <summary>
    ''' Returns the fallback when the row is Nothing, the column is absent or NULL, or the text is
    ''' empty after CleanText. For example a NULL item_name yields the item code the caller passes
    ''' in.
    ''' </summary>
    Private Shared Function ReadPostingText(row As DataRow, columnName As String, fallback As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then Return fallback
        Dim value = CleanText(Convert.ToString(row(columnName)))
        If value = String.Empty Then Return fallback
        Return value
    End Function

    ''' <summary>
    ''' Absent rows, missing columns and NULL values all read as 0. A zero tax_header_id or
    ''' unit_cost therefore flows into the posted documents unchanged.
    ''' </summary>
    Private Shared Function ReadPostingDecimal(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then Return 0D
        Return ToDecimal(row(columnName))
    End Function

    ''' <summary>
    ''' Reads an action's creation date under update locks and uses today's date when
    ''' ReadNullableDate yields no value.
    ''' </summary>
    Private Shared Function GetStockActionCreatedDate(cmd As SqlClient.SqlCommand, stockActionId As Integer) As Date
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT TOP 1 created_date FROM business_incubator_stock_action WITH (UPDLOCK, HOLDLOCK) WHERE stock_action_id = @stock_action_id;"
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
        Return ReadNullableDate(cmd.ExecuteScalar()).GetValueOrDefault(Date.Today)
    End Function

    ''' <summary>
    ''' Returns the location's name with CleanText applied. An empty code skips the query and
    ''' returns an empty string.
    ''' </summary>
    Private Shared Function GetLocationName(cmd As SqlClient.SqlCommand, locCode As String) As String
        locCode = CleanText(locCode)
        If locCode = String.Empty Then Return String.Empty
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT TOP 1 ISNULL(Name, '') FROM SC_LOC WHERE Code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        Return CleanText(Convert.ToString(cmd.ExecuteScalar()))
    End Function

    ''' <summary>
    ''' Builds the distinct item, location, type and date keys of the action's GRN, PINV and DI
    ''' stock-ledger rows; a NULL date reads as the current time.
    ''' </summary>
    Private Shared Function LoadActionStockStatisticKeys(cmd As SqlClient.SqlCommand, actionRow As DataRow) As DataTable
        Dim tbl = New DataTable
        tbl.Columns.Add("item_code", GetType(String))
        tbl.Columns.Add("loc_code", GetType(String))
        tbl.Columns.Add("doc_type", GetType(String))
        tbl.Columns.Add("doc_date", GetType(Date))
        Dim stockActionId = Convert.ToInt32(actionRow("stock_action_id"))
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
SELECT DISTINCT
       ISNULL(ITEM, '') AS item_code,
       ISNULL(LOCN_CODE, '') AS loc_code,
       ISNULL(DOC_TYPE, '') AS doc_type,
       ISNULL(DOC_DATE, GETDATE()) AS doc_date
FROM SC_TRAN WITH (UPDLOCK, HOLDLOCK)
WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT
  AND DOC_TYPE IN ('GRN','PINV','DI');"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        Using da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(tbl)
        End Using
        ' When no ledger rows exist, one key is built from the action itself. An empty location
        ' falls back to the default location code and a missing created date to today.
        If tbl.Rows.Count = 0 Then
            Dim itemCode = CleanText(Convert.ToString(actionRow("item_code")))
            Dim locCode = CleanText(Convert.ToString(actionRow("loc_code")))
            If locCode = String.Empty Then locCode = CleanText(Code.Default_Location_Code)
            ' A RECEIVE action maps to PINV and every other type to DI, matching the two document
            ' types the posting paths write.
            Dim docType = If(BusinessIncubatorStockActionTypes.Normalize(Convert.ToString(actionRow("action_type"))) = "RECEIVE", "PINV", "DI")
            tbl.Rows.Add(itemCode, locCode, docType, ReadNullableDate(actionRow("created_date")).GetValueOrDefault(Date.Today))
        End If
        Return tbl
    End Function

    ''' <summary>
    ''' Deletes every document row written under the action's reference in one batch, detail and
    ''' line tables before their headers. Header rows in PO_PO_HEADER and po_grn_header are removed
    ''' only when they carry the BUSINESS_INCUBATOR marker.
    ''' </summary>
    Private Shared Sub DeleteSharedStockDocuments(cmd As SqlClient.SqlCommand, stockActionId As Integer)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' SC_TRAN rows are limited to GRN, PINV and DI, while the other detail, serial and SC_TRHD
        ' tables are cleared by reference alone.
        cmd.CommandText =
            "
DELETE FROM SC_TRAN WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT AND DOC_TYPE IN ('GRN','PINV','DI');
DELETE FROM PO_PO_DETAIL WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;
DELETE FROM PO_PO_HEADER WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT AND (ISNULL(ANAL2, '') = @marker OR ISNULL(Posted_From_Doc_Ref, '') = @marker);
DELETE FROM po_grn_detail WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;
DELETE FROM po_grn_serials WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;
DELETE FROM po_grn_header WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT AND ISNULL(from_doc_ref, '') = @marker;
DELETE FROM SC_TRLN WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;
DELETE FROM so_in_serials WHERE DOC_REF COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;
DELETE FROM SC_TRHD WHERE doc_ref COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        cmd.Parameters.Add("@marker", SqlDbType.VarChar, 50).Value = "BUSINESS_INCUBATOR"
        cmd.ExecuteNonQuery()
    End Sub

#End Region

End Class
