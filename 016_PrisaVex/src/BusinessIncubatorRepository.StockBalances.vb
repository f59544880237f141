' Helpers that keep stock balances, stock-action records and batch transactions consistent, all
' run through one SqlCommand passed in by the caller. Every helper clears the command's parameters
' and sets its own command type and text before running. The helpers that call stored procedures
' switch the command back to text afterwards, so whatever runs next on the shared command starts
' from text mode. The SC_QTY and sc_barcode_state helpers rebuild the rows for a key as one summed
' row. The check helpers throw an Exception when stock would be short or is already negative.
' Reads use UPDLOCK and HOLDLOCK, so the rows they touch stay locked until the surrounding
' transaction ends, and other writers cannot change a total between the read and the write that
' depends on it.
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    ''' <summary>
    ''' Walks each row of statKeys (item_code, loc_code, doc_type, doc_date) and recalculates the
    ''' stock statistic for that item, location and period. A Nothing table is a no-op.
    ''' </summary>
    Private Shared Sub RefreshStockStatisticKeys(cmd As SqlCommand, statKeys As DataTable, userId As String)
        If statKeys Is Nothing Then Return

        For Each row As DataRow In statKeys.Rows
            Dim itemCode As String = CleanText(Convert.ToString(row("item_code")))
            Dim locCode As String = CleanText(Convert.ToString(row("loc_code")))
            ' The document type is upper-cased before it is sent, so "pinv" and "PINV" give the
            ' same statistic key.
            Dim docType As String = CleanText(Convert.ToString(row("doc_type"))).ToUpperInvariant()
            ' A missing or null doc_date falls back to today, so the statistic is posted to the
            ' current month and year.
            Dim docDate As Date = ReadNullableDate(row("doc_date")).GetValueOrDefault(Date.Today)

            ' Rows missing an item, location or document type are skipped rather than raising, so
            ' one bad key does not stop the rest.
            If itemCode = String.Empty OrElse locCode = String.Empty OrElse docType = String.Empty Then Continue For

            ' Normalizing before and after the procedure means it starts from a single merged
            ' SC_QTY row for the item and location, and whatever rows it leaves are merged again.
            NormalizeStockQuantityRows(cmd, itemCode, locCode)
            RefreshStockStatistic(cmd, itemCode, locCode, docType, docDate, userId)
            NormalizeStockQuantityRows(cmd, itemCode, locCode)
        Next
    End Sub

    ''' <summary>
    ''' Runs the UPDATESC_TRAN_PINV procedure for a document reference and its period. The month is
    ''' zero-padded to two digits and the year to four, so March is sent as "03".
    ''' </summary>
    Private Shared Sub ExecuteReceiveStockProcedures(cmd As SqlCommand, docRef As String, docDate As Date)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "UPDATESC_TRAN_PINV"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = CleanText(docRef)
        cmd.Parameters.Add("@prd", SqlDbType.VarChar, 50).Value = Format(docDate.Month, "00")
        cmd.Parameters.Add("@year", SqlDbType.VarChar, 50).Value = Format(docDate.Year, "0000")
        cmd.ExecuteNonQuery()
        ' Restores text mode for whatever the shared command runs next.
        cmd.CommandType = CommandType.Text
    End Sub

    ''' <summary>
    ''' Same shape as the receive helper, but runs UPDATESC_TRAN_DI; the period is derived the same
    ''' way from the document date.
    ''' </summary>
    Private Shared Sub ExecuteDamageStockProcedures(cmd As SqlCommand, docRef As String, docDate As Date)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "UPDATESC_TRAN_DI"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = CleanText(docRef)
        cmd.Parameters.Add("@prd", SqlDbType.VarChar, 50).Value = Format(docDate.Month, "00")
        cmd.Parameters.Add("@year", SqlDbType.VarChar, 50).Value = Format(docDate.Year, "0000")
        cmd.ExecuteNonQuery()
        cmd.CommandType = CommandType.Text
    End Sub

    ''' <summary>
    ''' Runs Update_SC_STAT for one item, location, period, document type and user; the period
    ''' strings are built as in the transaction procedures above.
    ''' </summary>
    Private Shared Sub RefreshStockStatistic(cmd As SqlCommand, itemCode As String, locCode As String, docType As String, docDate As Date, userId As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "Update_SC_STAT"
        cmd.Parameters.Add("@LOCN_CODE", SqlDbType.VarChar, 50).Value = CleanText(locCode)
        cmd.Parameters.Add("@PRD", SqlDbType.VarChar, 50).Value = Format(docDate.Month, "00")
        cmd.Parameters.Add("@YEAR", SqlDbType.VarChar, 50).Value = Format(docDate.Year, "0000")
        cmd.Parameters.Add("@ITEM", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar, 50).Value = CleanText(docType)
        cmd.Parameters.Add("@USR", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.ExecuteNonQuery()
        cmd.CommandType = CommandType.Text
    End Sub

    ''' <summary>
    ''' Collapses all SC_QTY rows for one item and location into a single row that carries the
    ''' summed QTY, CN_QTY and reserved values.
    ''' </summary>
    Private Shared Sub NormalizeStockQuantityRows(cmd As SqlCommand, itemCode As String, locCode As String)
        itemCode = CleanText(itemCode)
        locCode = CleanText(locCode)
        ' Blank keys are ignored, so a missing item or location never deletes rows.
        If itemCode = String.Empty OrElse locCode = String.Empty Then Return

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Null quantities count as zero. The average cost is taken from a row with a non-zero cost
        ' where one exists, because the ORDER BY puts zero and null costs last. Only when the
        ' chosen value is null does it fall back to SC_MAST.AVG_COST, and then to 0; a zero cost
        ' found in SC_QTY is kept as 0. Example: rows QTY 5 cost 0 and QTY -2 cost 12.5 become one
        ' row QTY 3 cost 12.5. With no rows at all, a zero-quantity row is still inserted.
        cmd.CommandText = "
DECLARE @current_qty decimal(18,3);
DECLARE @avg_cost decimal(18,5);
DECLARE @cn_qty decimal(18,3);
DECLARE @reserved decimal(18,3);

SELECT @current_qty = ISNULL(SUM(ISNULL(QTY, 0)), 0),
       @cn_qty = ISNULL(SUM(ISNULL(CN_QTY, 0)), 0),
       @reserved = ISNULL(SUM(ISNULL(reserved, 0)), 0)
FROM SC_QTY WITH (UPDLOCK, HOLDLOCK)
WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND LOCN COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

SELECT TOP 1 @avg_cost = avg_cost
FROM SC_QTY WITH (UPDLOCK, HOLDLOCK)
WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND LOCN COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT
ORDER BY CASE WHEN ISNULL(avg_cost, 0) = 0 THEN 1 ELSE 0 END;

IF @avg_cost IS NULL
    SELECT TOP 1 @avg_cost = ISNULL(AVG_COST, 0)
    FROM SC_MAST
    WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;

DELETE FROM SC_QTY
WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND LOCN COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

INSERT INTO SC_QTY (item_code, QTY, LOCN, avg_cost, CN_QTY, reserved)
VALUES (@item_code, ISNULL(@current_qty, 0), @loc_code, ISNULL(@avg_cost, 0), ISNULL(@cn_qty, 0), ISNULL(@reserved, 0));"

        ' The codes are the cleaned values, so the inserted row holds the trimmed keys that the
        ' COLLATE comparisons matched.
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Collapses all sc_barcode_state rows for one item, barcode and location into one row with
    ''' summed on_hand and reserved.
    ''' </summary>
    Private Shared Sub NormalizeBarcodeRows(cmd As SqlCommand, itemCode As String, barcode As String, locCode As String)
        itemCode = CleanText(itemCode)
        barcode = CleanText(barcode)
        locCode = CleanText(locCode)
        ' All three keys are required. The SQL also does nothing when sc_barcode_state does not
        ' exist, so databases without that table pass through silently.
        If itemCode = String.Empty OrElse barcode = String.Empty OrElse locCode = String.Empty Then Return

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
IF OBJECT_ID(N'dbo.sc_barcode_state', N'U') IS NOT NULL
BEGIN
    DECLARE @current_on_hand decimal(18,3);
    DECLARE @reserved decimal(18,3);

    SELECT @current_on_hand = ISNULL(SUM(ISNULL(on_hand, 0)), 0),
           @reserved = ISNULL(SUM(ISNULL(reserved, 0)), 0)
    FROM sc_barcode_state WITH (UPDLOCK, HOLDLOCK)
    WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
      AND barcode COLLATE DATABASE_DEFAULT = @barcode COLLATE DATABASE_DEFAULT
      AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

    DELETE FROM sc_barcode_state
    WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
      AND barcode COLLATE DATABASE_DEFAULT = @barcode COLLATE DATABASE_DEFAULT
      AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

    INSERT INTO sc_barcode_state (item_code, barcode, loc_code, on_hand, reserved)
    VALUES (@item_code, @barcode, @loc_code, ISNULL(@current_on_hand, 0), ISNULL(@reserved, 0));
END;"

        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = barcode
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rejects the operation when the summed SC_QTY quantity for the item and location is below
    ''' zero; a total of exactly zero passes.
    ''' </summary>
    Private Shared Sub EnsureNonNegativeItemLocationStock(cmd As SqlCommand, itemCode As String, locCode As String)
        itemCode = CleanText(itemCode)
        locCode = CleanText(locCode)
        ' An empty location falls back to the default location code, so the check still runs
        ' against a real location.
        If locCode = String.Empty Then locCode = CleanText(Code.Default_Location_Code)
        If itemCode = String.Empty OrElse locCode = String.Empty Then Return

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT ISNULL(SUM(QTY), 0) FROM SC_QTY WITH (UPDLOCK, HOLDLOCK) WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT AND LOCN COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode

        ' ToDecimal turns the scalar into a number. A sum of -1.5 raises an error whose message
        ' shows "-1.5", because the "0.###" format drops trailing zeros.
        Dim currentQty As Decimal = ToDecimal(cmd.ExecuteScalar())
        If currentQty < 0D Then
            Throw New Exception("Stock action would make item " & itemCode & " negative in location " & locCode & ". Current calculated stock=" & currentQty.ToString("0.###"))
        End If
    End Sub

    ''' <summary>
    ''' Picks the batch reference for a receive action. It keeps the old action's reference while
    ''' its product and expiry days are unchanged. Otherwise it joins an existing active receive of
    ''' the same contract and item with the same two days, the lowest stock_action_id first. It
    ''' returns an empty string when nothing matches, and the caller must then supply a new one.
    ''' </summary>
    Private Shared Function ResolveReceiveBatchRef(cmd As SqlCommand, contractId As Integer, itemCode As String, productDate As Date, expireDate As Date, stockActionId As Integer, oldAction As DataRow) As String
        If oldAction IsNot Nothing Then
            Dim oldProductDate As Nullable(Of Date) = ReadNullableDate(oldAction("product_date"))
            Dim oldExpireDate As Nullable(Of Date) = ReadNullableDate(oldAction("expire_date"))
            ' Only the date parts are compared, so a time-of-day change alone keeps the existing
            ' reference; a null stored date always forces the lookup.
            If oldProductDate.HasValue AndAlso oldExpireDate.HasValue AndAlso
               oldProductDate.Value.Date = productDate.Date AndAlso oldExpireDate.Value.Date = expireDate.Date Then
                Dim existingRef As String = CleanText(Convert.ToString(oldAction("batch_ref")))
                If existingRef <> String.Empty Then Return existingRef
            End If
        End If

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Each date is matched as a whole-day window from midnight up to the next midnight, so
        ' stored values with any time of day on that day match.
        cmd.CommandText = "
SELECT TOP 1 batch_ref
FROM business_incubator_stock_action WITH (UPDLOCK, HOLDLOCK)
WHERE contract_id = @contract_id
  AND item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND action_type = 'RECEIVE'
  AND ISNULL(status, 'ACTIVE') = 'ACTIVE'
  AND stock_action_id <> @stock_action_id
  AND ISNULL(batch_ref, '') <> ''
  AND product_date >= @product_date
  AND product_date < DATEADD(day, 1, @product_date)
  AND expire_date >= @expire_date
  AND expire_date < DATEADD(day, 1, @expire_date)
ORDER BY stock_action_id;"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        ' A new action has no id yet, so a non-positive id is clamped to 0 and no real action is
        ' excluded.
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = Math.Max(0, stockActionId)
        cmd.Parameters.Add("@product_date", SqlDbType.DateTime).Value = productDate.Date
        cmd.Parameters.Add("@expire_date", SqlDbType.DateTime).Value = expireDate.Date

        ' When no row matches, ExecuteScalar returns Nothing, and Convert.ToString turns that into
        ' an empty string.
        Return CleanText(Convert.ToString(cmd.ExecuteScalar()))
    End Function

    ''' <summary>
    ''' Loads one batch's summed on-hand quantity, barcode and dates for an item and location. It
    ''' returns Nothing when the batch is absent or its total on hand is not above zero.
    ''' </summary>
    Private Shared Function LoadBatchRow(cmd As SqlCommand, itemCode As String, batchRef As String, locCode As String) As DataRow
        Dim dt As New DataTable()
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Grouping by batch_ref and loc_code under these filters yields at most one group; the MAX
        ' values pick one barcode and one date pair when the batch rows differ.
        cmd.CommandText = "
SELECT TOP 1 batch_ref,
       MAX(ISNULL(barcode, '')) AS barcode,
       MAX(production_date) AS production_date,
       MAX(expire_date) AS expire_date,
       loc_code,
       SUM(ISNULL(on_hand, 0)) AS on_hand
FROM sc_batch_item_master WITH (UPDLOCK, HOLDLOCK)
WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND batch_ref COLLATE DATABASE_DEFAULT = @batch_ref COLLATE DATABASE_DEFAULT
  AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT
GROUP BY batch_ref, loc_code
HAVING SUM(ISNULL(on_hand, 0)) > 0;"

        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(batchRef)
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)

        Using adp As New SqlDataAdapter(cmd)
            adp.Fill(dt)
        End Using

        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' Inserts a stock action with status ACTIVE and returns its new identity. SCOPE_IDENTITY in
    ''' the same batch returns this insert's id rather than one from a trigger or another session.
    ''' </summary>
    Private Shared Function InsertStockActionRow(cmd As SqlCommand, input As BusinessIncubatorStockActionInput, barcode As String, locCode As String, productDate As Nullable(Of Date), expireDate As Nullable(Of Date), userId As String) As Integer
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
INSERT INTO business_incubator_stock_action
    (contract_id, item_code, action_type, batch_ref, barcode, qty, product_date, expire_date, loc_code, status, created_by, created_date, modified_by, modified_date)
VALUES
    (@contract_id, @item_code, @action_type, @batch_ref, @barcode, @qty, @product_date, @expire_date, @loc_code, 'ACTIVE', @user_id, GETDATE(), @user_id, GETDATE());
SELECT CONVERT(int, SCOPE_IDENTITY());"
        AddStockActionParameters(cmd, input, barcode, locCode, productDate, expireDate, userId)
        Return Convert.ToInt32(cmd.ExecuteScalar())
    End Function

    ''' <summary>
    ''' Overwrites only the batch reference of an existing action, used when the reference is
    ''' settled after the row already exists.
    ''' </summary>
    Private Shared Sub UpdateStockActionBatchRef(cmd As SqlCommand, stockActionId As Integer, batchRef As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "UPDATE business_incubator_stock_action SET batch_ref = @batch_ref WHERE stock_action_id = @stock_action_id;"
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(batchRef)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rewrites the editable fields of an action. Contract, item and action type are bound as
    ''' parameters but are not in the SET list, so they keep their inserted values.
    ''' </summary>
    Private Shared Sub UpdateStockActionRow(cmd As SqlCommand, stockActionId As Integer, input As BusinessIncubatorStockActionInput, barcode As String, locCode As String, productDate As Nullable(Of Date), expireDate As Nullable(Of Date), userId As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
UPDATE business_incubator_stock_action
SET batch_ref = @batch_ref,
    barcode = @barcode,
    qty = @qty,
    product_date = @product_date,
    expire_date = @expire_date,
    loc_code = @loc_code,
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE stock_action_id = @stock_action_id;"
        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
        AddStockActionParameters(cmd, input, barcode, locCode, productDate, expireDate, userId)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Shared parameter set for the insert and the update; both statements must use these exact
    ''' names.
    ''' </summary>
    Private Shared Sub AddStockActionParameters(cmd As SqlCommand, input As BusinessIncubatorStockActionInput, barcode As String, locCode As String, productDate As Nullable(Of Date), expireDate As Nullable(Of Date), userId As String)
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = input.ContractId
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(input.ItemCode)
        ' The action type is stored in its normalized form, which the batch transaction writer
        ' also normalizes when choosing its document type.
        cmd.Parameters.Add("@action_type", SqlDbType.VarChar, 20).Value = BusinessIncubatorStockActionTypes.Normalize(input.ActionType)
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(input.BatchRef)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        ' The quantity is sent as decimal(18,3) here, while the batch transaction procedure
        ' receives it with scale 6.
        Dim qtyParameter As SqlParameter = cmd.Parameters.Add("@qty", SqlDbType.Decimal)
        qtyParameter.Precision = 18
        qtyParameter.Scale = 3
        qtyParameter.Value = input.Qty
        AddNullableDateParameter(cmd, "@product_date", productDate)
        AddNullableDateParameter(cmd, "@expire_date", expireDate)
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
    End Sub

    ''' <summary>
    ''' Verifies that a stock decrease fits both the item-location total and, when a batch is named,
    ''' that batch's on-hand total. A zero or positive delta needs no check.
    ''' </summary>
    Private Shared Sub EnsureEnoughStock(cmd As SqlCommand, itemCode As String, batchRef As String, locCode As String, stockDelta As Decimal)
        If stockDelta >= 0D Then Return

        ' The delta is negative for an outflow, so its magnitude is the amount required; for
        ' example, a delta of -4 against 3 available throws.
        Dim neededQty As Decimal = Math.Abs(stockDelta)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT ISNULL(SUM(QTY), 0) FROM SC_QTY WITH (UPDLOCK, HOLDLOCK) WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT AND LOCN COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)
        Dim availableQty As Decimal = ToDecimal(cmd.ExecuteScalar())
        If availableQty < neededQty Then
            Throw New Exception("Not enough stock for item " & itemCode & ". Available=" & availableQty.ToString("0.###") & ", required=" & neededQty.ToString("0.###"))
        End If

        ' Without a batch reference only the location-level total is checked.
        If CleanText(batchRef) <> String.Empty Then
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "SELECT ISNULL(SUM(on_hand), 0) FROM sc_batch_item_master WITH (UPDLOCK, HOLDLOCK) WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT AND batch_ref COLLATE DATABASE_DEFAULT = @batch_ref COLLATE DATABASE_DEFAULT AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;"
            cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
            cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = CleanText(batchRef)
            cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)
            Dim availableBatchQty As Decimal = ToDecimal(cmd.ExecuteScalar())
            If availableBatchQty < neededQty Then
                Throw New Exception("Not enough stock for batch " & batchRef & ". Available=" & availableBatchQty.ToString("0.###") & ", required=" & neededQty.ToString("0.###"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds stockDelta to the barcode's on-hand quantity for the item and location, merging any
    ''' duplicate rows into one. Reserved quantities are carried over unchanged.
    ''' </summary>
    Private Shared Sub UpdateBarcodeBalance(cmd As SqlCommand, itemCode As String, barcode As String, locCode As String, stockDelta As Decimal)
        barcode = CleanText(barcode)
        ' Items moved without a barcode have no barcode balance to adjust.
        If barcode = String.Empty Then Return

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' The merge is the same as in NormalizeBarcodeRows, with the delta added on insert. For
        ' example, rows of 2 and 3 with a delta of -1 leave one row of 4. No non-negative check
        ' happens here.
        cmd.CommandText = "
IF OBJECT_ID(N'dbo.sc_barcode_state', N'U') IS NOT NULL
BEGIN
    DECLARE @current_on_hand decimal(18,3);
    DECLARE @reserved decimal(18,3);

    SELECT @current_on_hand = ISNULL(SUM(ISNULL(on_hand, 0)), 0),
           @reserved = ISNULL(SUM(ISNULL(reserved, 0)), 0)
    FROM sc_barcode_state WITH (UPDLOCK, HOLDLOCK)
    WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
      AND barcode COLLATE DATABASE_DEFAULT = @barcode COLLATE DATABASE_DEFAULT
      AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

    DELETE FROM sc_barcode_state
    WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
      AND barcode COLLATE DATABASE_DEFAULT = @barcode COLLATE DATABASE_DEFAULT
      AND loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT;

    INSERT INTO sc_barcode_state (item_code, barcode, loc_code, on_hand, reserved)
    VALUES (@item_code, @barcode, @loc_code, ISNULL(@current_on_hand, 0) + @stock_delta, ISNULL(@reserved, 0));
END;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = barcode
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = CleanText(locCode)
        Dim deltaParam As SqlParameter = cmd.Parameters.Add("@stock_delta", SqlDbType.Decimal)
        deltaParam.Precision = 18
        deltaParam.Scale = 3
        deltaParam.Value = stockDelta
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Records the batch movement for an action through sp_Update_Expiry_Item. The document
    ''' reference is built from the action id, which is what DeleteBatchTransaction later matches
    ''' on.
    ''' </summary>
    Private Shared Sub WriteBatchTransaction(cmd As SqlCommand, stockActionId As Integer, batchTranId As Integer, actionType As String, itemCode As String, barcode As String, batchRef As String, qty As Decimal, productDate As Nullable(Of Date), expireDate As Nullable(Of Date), locCode As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "sp_Update_Expiry_Item"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = CleanText(barcode)
        AddNullableDateParameter(cmd, "@expire_date", expireDate)
        AddNullableDateParameter(cmd, "@production_date", productDate)
        cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 20).Value = CleanText(batchRef)
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = batchTranId
        ' Receives are posted as PINV and every other action type as DI, the same two codes the
        ' receive and damage procedures use.
        cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = If(BusinessIncubatorStockActionTypes.Normalize(actionType) = "RECEIVE", "PINV", "DI")
        Dim qtyParameter As SqlParameter = cmd.Parameters.Add("@qty", SqlDbType.Decimal)
        qtyParameter.Precision = 18
        qtyParameter.Scale = 6
        qtyParameter.Value = qty
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 20).Value = CleanText(locCode)
        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = "P"
        cmd.ExecuteNonQuery()
        cmd.CommandType = CommandType.Text
    End Sub

    ''' <summary>
    ''' Removes every batch transaction written for an action and then recomputes the on-hand
    ''' quantity of each batch it touched.
    ''' </summary>
    Private Shared Sub DeleteBatchTransaction(cmd As SqlCommand, stockActionId As Integer)
        Dim table As New DataTable()
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' The affected item, batch and location keys are read first, because once the rows are
        ' deleted there is nothing left to say which batches need recalculating.
        cmd.CommandText = "
SELECT DISTINCT item_code, batch_ref, loc_code
FROM sc_batch_item_trans WITH (UPDLOCK, HOLDLOCK)
WHERE doc_ref COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        Using adp As New SqlDataAdapter(cmd)
            adp.Fill(table)
        End Using

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "DELETE FROM sc_batch_item_trans WHERE doc_ref COLLATE DATABASE_DEFAULT = @doc_ref COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = BuildActionDocRef(stockActionId)
        cmd.ExecuteNonQuery()

        ' Each distinct key is refreshed once after the delete, so the recomputed totals no longer
        ' include the removed transactions.
        For Each row As DataRow In table.Rows
            RefreshBatchOnHand(cmd, CleanText(Convert.ToString(row("item_code"))), CleanText(Convert.ToString(row("batch_ref"))), CleanText(Convert.ToString(row("loc_code"))))
        Next
    End Sub

End Class
