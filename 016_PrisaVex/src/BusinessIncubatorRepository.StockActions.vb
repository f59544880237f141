' Keeps Business Incubator stock actions (receives and damage/expiry write-offs against a
' contract's items) in step with shared inventory postings. It also re-posts a contract's stock
' and creates quick items. Each write method opens its own Serializable transaction on one
' SqlCommand, which the private helpers reuse by clearing parameters and replacing CommandText.
' The order is always: validate the contract and item, undo any earlier posting for the action,
' write the action row, post the new movement, then check that item-location stock is not negative
' before auditing and committing. Any exception rolls back the whole unit and is rethrown.
Imports System.Data.SqlClient
Imports DatabaseManager
Imports GreenTech
Imports GreenTech_Classes

Partial Public NotInheritable Class BusinessIncubatorRepository

    ''' <summary>
    ''' Returns only ACTIVE actions of one type for one contract item, newest id first. Invalid
    ''' input gives an empty table rather than an exception, so callers can bind the result
    ''' directly.
    ''' </summary>
    Public Shared Function LoadStockActions(contractId As Integer, itemCode As String, actionType As String) As DataTable
        Dim dt As New DataTable()
        itemCode = CleanText(itemCode)
        actionType = BusinessIncubatorStockActionTypes.Normalize(actionType)
        ' The check runs after cleaning, so a code made only of what CleanText strips is treated
        ' as missing.
        If contractId <= 0 OrElse itemCode = String.Empty Then
            Return dt
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            ' created_user_name falls back to the raw created_by value when no UserMast row
            ' matches or its name trims to empty. action_name maps only DAMAGE specially; every
            ' other type shows as Receive.
            Using cmd As New SqlCommand("
SELECT a.stock_action_id,
       a.action_type,
       a.item_code,
       a.batch_ref,
       a.qty,
       a.product_date,
       a.expire_date,
       a.barcode,
       a.loc_code,
       a.created_by,
       ISNULL(NULLIF(LTRIM(RTRIM(CONVERT(nvarchar(200), u.User_Name) COLLATE DATABASE_DEFAULT)), N''), CONVERT(nvarchar(50), a.created_by) COLLATE DATABASE_DEFAULT) AS created_user_name,
       a.created_date,
       a.modified_by,
       a.modified_date,
       CASE WHEN a.action_type = 'DAMAGE' THEN 'Damage / Expiry' ELSE 'Receive' END AS action_name
FROM business_incubator_stock_action a
LEFT JOIN UserMast u ON u.User_Id COLLATE DATABASE_DEFAULT = a.created_by COLLATE DATABASE_DEFAULT
WHERE a.contract_id = @contract_id
  AND a.item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND a.action_type = @action_type
  AND ISNULL(a.status, 'ACTIVE') = 'ACTIVE'
ORDER BY a.stock_action_id DESC;", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                cmd.Parameters.Add("@action_type", SqlDbType.VarChar, 20).Value = actionType

                Using adp As New SqlDataAdapter(cmd)
                    adp.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Creates an action when input.StockActionId is zero or less, otherwise edits that action;
    ''' returns the action id. Input fields are cleaned and normalized in place, so the caller's
    ''' object is changed even if the save later fails.
    ''' </summary>
    Public Shared Function SaveStockAction(input As BusinessIncubatorStockActionInput, userId As String) As Integer
        If input Is Nothing Then Throw New ArgumentNullException(NameOf(input))
        input.ItemCode = CleanText(input.ItemCode)
        input.BatchRef = CleanText(input.BatchRef)
        input.ActionType = BusinessIncubatorStockActionTypes.Normalize(input.ActionType)
        If input.ContractId <= 0 Then Throw New ArgumentException("Contract is required.")
        If input.ItemCode = String.Empty Then Throw New ArgumentException("Item code is required.")
        If input.Qty <= 0D Then Throw New ArgumentException("Quantity must be greater than zero.")
        ' A RECEIVE needs both dates, compared by day only, so an expiry earlier on the same day
        ' as production still passes. Any other normalized type is handled as damage and must name
        ' an existing batch instead.
        If input.ActionType = "RECEIVE" Then
            If Not input.ProductDate.HasValue Then Throw New ArgumentException("Product date is required.")
            If Not input.ExpireDate.HasValue Then Throw New ArgumentException("Expire date is required.")
            If input.ExpireDate.Value.Date < input.ProductDate.Value.Date Then Throw New ArgumentException("Expire date cannot be before product date.")
        ElseIf input.BatchRef = String.Empty Then
            Throw New ArgumentException("Select a batch before saving damage stock.")
        End If

        Dim stockActionId As Integer = input.StockActionId
        ' Every action saved here is posted to the default location. DeleteStockAction and
        ' RecalculateContractStock use the loc_code stored on the row.
        Dim locationCode As String = CleanText(Code.Default_Location_Code)
        If locationCode = String.Empty Then Throw New InvalidOperationException("Default inventory location is required.")

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            ' Serializable isolation, plus the UPDLOCK/HOLDLOCK read in EnsureItemIsActive, keeps
            ' the item and stock rows stable from validation until commit.
            Using tx As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        Dim contractRow As DataRow = LoadContractRow(cmd, input.ContractId)
                        Dim contractStatus As String = Convert.ToString(contractRow("status"))
                        ' Only the exact status DEACTIVATED blocks saving; any other status value
                        ' is accepted.
                        If contractStatus = "DEACTIVATED" Then
                            Throw New Exception("Cannot create stock actions for a deactivated contract.")
                        End If
                        EnsureItemBelongsToContract(cmd, input.ContractId, input.ItemCode)
                        EnsureItemIsActive(cmd, input.ItemCode)

                        Dim barcode As String = GetDefaultItemBarcode(cmd, input.ItemCode)
                        Dim productDate As Date? = input.ProductDate
                        Dim expireDate As Date? = input.ExpireDate
                        Dim existingRow As DataRow = Nothing
                        ' When editing, the stored row must match the contract, item and type
                        ' being saved. Its earlier posting is removed before the new one is made,
                        ' so the quantity is not counted twice.
                        If stockActionId > 0 Then
                            existingRow = LoadStockActionRow(cmd, stockActionId)
                            ValidateLoadedStockAction(existingRow, input.ContractId, input.ItemCode, input.ActionType)
                            RemoveSharedStockPosting(cmd, existingRow, userId)
                        End If

                        If input.ActionType = "RECEIVE" Then
                            ' productDate and expireDate have values here because the RECEIVE
                            ' checks above required them. The existing row is passed so the batch
                            ' lookup can take the edited action into account.
                            input.BatchRef = ResolveReceiveBatchRef(cmd, input.ContractId, input.ItemCode, productDate.Value.Date, expireDate.Value.Date, stockActionId, existingRow)
                        Else
                            ' For damage, the batch found in the default location supplies the
                            ' barcode (when it has one) and both dates. Any dates on the input are
                            ' replaced.
                            Dim batchRow As DataRow = LoadBatchRow(cmd, input.ItemCode, input.BatchRef, locationCode)
                            If batchRow Is Nothing Then Throw New Exception("Selected batch was not found in the default location.")
                            Dim batchBarcode As String = CleanText(Convert.ToString(batchRow("barcode")))
                            If batchBarcode <> String.Empty Then barcode = batchBarcode
                            productDate = ReadNullableDate(batchRow("production_date"))
                            expireDate = ReadNullableDate(batchRow("expire_date"))
                        End If

                        ' An empty BatchRef is possible here only on the RECEIVE path, because
                        ' damage already required one. The batch ref is built from the new id, so
                        ' the row must be inserted first and then updated with that ref.
                        If stockActionId <= 0 Then
                            stockActionId = InsertStockActionRow(cmd, input, barcode, locationCode, productDate, expireDate, userId)
                            If input.BatchRef = String.Empty Then
                                input.BatchRef = BuildActionBatchRef(stockActionId)
                                UpdateStockActionBatchRef(cmd, stockActionId, input.BatchRef)
                            End If
                        Else
                            UpdateStockActionRow(cmd, stockActionId, input, barcode, locationCode, productDate, expireDate, userId)
                        End If

                        ' The movement is dated from the stored created date, so an edit keeps the
                        ' action's original date rather than the edit time.
                        Dim actionCreatedDate As Date = GetStockActionCreatedDate(cmd, stockActionId)
                        PostSharedStockActionMovement(cmd, stockActionId, input.ActionType, input.ItemCode, barcode, input.BatchRef, input.Qty, productDate, expireDate, locationCode, contractRow, actionCreatedDate, userId)
                        ' If the new posting would leave the item negative at the location, for
                        ' example damaging more than is held, this throws and the whole save rolls
                        ' back.
                        EnsureNonNegativeItemLocationStock(cmd, input.ItemCode, locationCode)
                        ' input.StockActionId still holds the caller's value, unlike the local
                        ' stockActionId. It decides whether this is logged as an edit or a create.
                        Audit(cmd, If(input.StockActionId > 0, "EDIT_STOCK_ACTION", "CREATE_STOCK_ACTION"), "STOCK_ACTION", stockActionId.ToString(), input.ActionType & " " & input.ItemCode, userId)

                        tx.Commit()
                    Catch ex As Exception
                        ' A failed rollback is swallowed so that the original exception is the one
                        ' rethrown; Throw keeps its stack trace.
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using

        Return stockActionId
    End Function

    ''' <summary>
    ''' Soft-deletes an action. Its stock posting is removed and the row is marked DELETED, which
    ''' LoadStockActions then filters out.
    ''' </summary>
    Public Shared Sub DeleteStockAction(stockActionId As Integer, userId As String)
        If stockActionId <= 0 Then Throw New ArgumentException("Stock action is required.")

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using tx As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        Dim row As DataRow = LoadStockActionRow(cmd, stockActionId)
                        ' The item must still exist and be active, so an action for an inactivated
                        ' item cannot be deleted until the item is reactivated.
                        EnsureItemIsActive(cmd, Convert.ToString(row("item_code")))
                        RemoveSharedStockPosting(cmd, row, userId)
                        ' Deleting a receive whose stock has already gone out would drive the
                        ' location negative; this check throws and the delete rolls back.
                        EnsureNonNegativeItemLocationStock(cmd, Convert.ToString(row("item_code")), Convert.ToString(row("loc_code")))

                        cmd.Parameters.Clear()
                        cmd.CommandText = "
UPDATE business_incubator_stock_action
SET status = 'DELETED',
    deleted_by = @user_id,
    deleted_date = GETDATE(),
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE stock_action_id = @stock_action_id;"
                        cmd.Parameters.Add("@stock_action_id", SqlDbType.Int).Value = stockActionId
                        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
                        cmd.ExecuteNonQuery()

                        Audit(cmd, "DELETE_STOCK_ACTION", "STOCK_ACTION", stockActionId.ToString(), Convert.ToString(row("action_type")) & " " & Convert.ToString(row("item_code")), userId)
                        tx.Commit()
                    Catch ex As Exception
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Re-posts every action that LoadContractStockActionRows returns for the contract, inside one
    ''' transaction. Returns counts and the net quantity change between the old and new postings.
    ''' Any failing action rolls back the whole contract.
    ''' </summary>
    Public Shared Function RecalculateContractStock(contractId As Integer, userId As String) As BusinessIncubatorStockRecalculateResult
        If contractId <= 0 Then Throw New ArgumentException("Contract is required.")

        Dim result As New BusinessIncubatorStockRecalculateResult() With {.ContractId = contractId}
        ' Keys are item|location pairs compared without case, so ItemLocationCount is the number
        ' of distinct pairs touched by old or new postings.
        Dim itemLocations As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using tx As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        Dim contractRow As DataRow = LoadContractRow(cmd, contractId)
                        result.SupplierCode = CleanText(Convert.ToString(contractRow("supp_code")))
                        result.SupplierName = CleanText(Convert.ToString(contractRow("supplier_name")))

                        Dim actions As DataTable = LoadContractStockActionRows(cmd, contractId)
                        For Each actionRow As DataRow In actions.Rows
                            Dim stockActionId As Integer = Convert.ToInt32(actionRow("stock_action_id"))
                            Dim itemCode As String = CleanText(Convert.ToString(actionRow("item_code")))
                            Dim actionType As String = BusinessIncubatorStockActionTypes.Normalize(Convert.ToString(actionRow("action_type")))
                            Dim qty As Decimal = ToDecimal(actionRow("qty"))
                            ' Rows without an id or item, or with a zero or negative quantity, are
                            ' only counted as skipped. No posting is made for them.
                            If stockActionId <= 0 OrElse itemCode = String.Empty OrElse qty <= 0D Then
                                result.SkippedActionCount += 1
                                Continue For
                            End If

                            If Not ItemExists(cmd, itemCode) Then
                                Throw New Exception("Item " & itemCode & " was not found in Item Master.")
                            End If
                            EnsureItemBelongsToContract(cmd, contractId, itemCode)

                            Dim locationCode As String = CleanText(Convert.ToString(actionRow("loc_code")))
                            ' Older rows without a stored location or barcode get defaults here.
                            ' UpdateStockActionRecalculateFields then writes these values back
                            ' onto the row.
                            If locationCode = String.Empty Then locationCode = CleanText(Code.Default_Location_Code)
                            If locationCode = String.Empty Then Throw New InvalidOperationException("Default inventory location is required.")
                            Dim barcode As String = CleanText(Convert.ToString(actionRow("barcode")))
                            If barcode = String.Empty Then barcode = GetDefaultItemBarcode(cmd, itemCode)

                            Dim batchRef As String = CleanText(Convert.ToString(actionRow("batch_ref")))
                            ' A receive without a batch ref gets one built from its id, as in
                            ' SaveStockAction. A damage action cannot be rebuilt without its
                            ' batch, so it throws.
                            If batchRef = String.Empty Then
                                If actionType = "RECEIVE" Then
                                    batchRef = BuildActionBatchRef(stockActionId)
                                Else
                                    Throw New Exception("Damage stock action #" & stockActionId.ToString() & " has no batch reference.")
                                End If
                            End If

                            ' Adds up the stock_delta of the earlier batch postings, skipping
                            ' groups with no item, no location or a zero delta. Every group's
                            ' row_count is still added to BatchHistoryRowsRemoved.
                            Dim oldGeneratedNetQty As Decimal = 0D
                            Dim oldBatchGroups As DataTable = LoadBusinessIncubatorBatchTransactionGroups(cmd, stockActionId)
                            For Each oldGroup As DataRow In oldBatchGroups.Rows
                                Dim oldItemCode As String = CleanText(Convert.ToString(oldGroup("item_code")))
                                Dim oldLocationCode As String = CleanText(Convert.ToString(oldGroup("loc_code")))
                                Dim oldStockDelta As Decimal = ToDecimal(oldGroup("stock_delta"))
                                If oldItemCode <> String.Empty AndAlso oldLocationCode <> String.Empty AndAlso oldStockDelta <> 0D Then
                                    itemLocations.Add(oldItemCode & "|" & oldLocationCode)
                                    oldGeneratedNetQty += oldStockDelta
                                End If
                                result.BatchHistoryRowsRemoved += Convert.ToInt32(oldGroup("row_count"))
                            Next

                            RemoveSharedStockPosting(cmd, actionRow, userId)

                            ' A receive adds its quantity and damage subtracts it. Example: a
                            ' RECEIVE of 10 whose old groups summed to 8 adds 10 - 8 = 2 to
                            ' NetStockAdjustment. A DAMAGE of 3 whose old delta was -3 adds 0.
                            Dim newGeneratedNetQty As Decimal = If(actionType = "RECEIVE", qty, -qty)
                            itemLocations.Add(itemCode & "|" & locationCode)
                            UpdateStockActionRecalculateFields(cmd, stockActionId, batchRef, barcode, locationCode, userId)

                            ' A row with no created_date is posted as of today.
                            PostSharedStockActionMovement(cmd, stockActionId, actionType, itemCode, barcode, batchRef, qty, ReadNullableDate(actionRow("product_date")), ReadNullableDate(actionRow("expire_date")), locationCode, contractRow, ReadNullableDate(actionRow("created_date")).GetValueOrDefault(Date.Today), userId)
                            EnsureNonNegativeItemLocationStock(cmd, itemCode, locationCode)

                            result.ActionCount += 1
                            ' This is counted once per re-posted action, not per batch history
                            ' row, unlike BatchHistoryRowsRemoved.
                            result.BatchHistoryRowsRebuilt += 1
                            result.NetStockAdjustment += newGeneratedNetQty - oldGeneratedNetQty
                        Next

                        result.ItemLocationCount = itemLocations.Count
                        Audit(cmd, "RECALCULATE_STOCK", "CONTRACT", contractId.ToString(), "Actions=" & result.ActionCount.ToString() & ", NetAdjustment=" & result.NetStockAdjustment.ToString("0.###"), userId)
                        tx.Commit()
                    Catch ex As Exception
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Runs in four committed steps: contract and item checks, the item master save, contract
    ''' linking, and an optional initial receive. Each step commits on its own, so a failure in a
    ''' later step leaves the earlier ones in place.
    ''' </summary>
    Public Shared Function CreateQuickIncubatorItem(input As BusinessIncubatorQuickItemInput, userId As String) As BusinessIncubatorQuickItemResult
        If input Is Nothing Then Throw New ArgumentNullException(NameOf(input))
        If input.ContractId <= 0 Then Throw New ArgumentException("Contract is required.")
        ' At least one name is required. An empty unit is replaced with ShelfRentDefaultUnit
        ' rather than rejected.
        If CleanText(input.ItemEnName) = String.Empty AndAlso CleanText(input.ItemArName) = String.Empty Then Throw New ArgumentException("Item English or Arabic name is required.")
        If CleanText(input.Unit) = String.Empty Then input.Unit = ShelfRentDefaultUnit
        If input.Qty < 0D Then Throw New ArgumentException("Initial quantity cannot be negative.")
        ' Dates are checked only when stock will be received. ProductDate is a plain Date, while
        ' ExpireDate may be empty when Qty is zero.
        If input.Qty > 0D Then
            If Not input.ExpireDate.HasValue Then Throw New ArgumentException("Expire date is required for initial receive quantity.")
            If input.ExpireDate.Value.Date < input.ProductDate.Date Then Throw New ArgumentException("Expire date cannot be before product date.")
        End If

        Dim supplierCode As String
        Dim supplierShortName As String
        Dim groupCode As String
        Dim itemAlreadyExists As Boolean = False
        Dim receiveActionId As Integer = 0

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using tx As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        Dim contractRow As DataRow = LoadContractRow(cmd, input.ContractId)
                        Dim contractStatus As String = Convert.ToString(contractRow("status"))
                        If contractStatus = "DEACTIVATED" Then
                            Throw New Exception("Cannot add items to a deactivated contract.")
                        End If
                        supplierCode = Convert.ToString(contractRow("supp_code"))
                        supplierShortName = Convert.ToString(contractRow("supplier_short_name"))
                        ' Only the supplier group code, supplier fields and the item-exists flag
                        ' are carried out of this transaction; they feed the item save and the
                        ' link step.
                        groupCode = EnsureSupplierIncubatorGroup(cmd, supplierCode, supplierShortName, userId)

                        If CleanText(input.ItemCode) <> String.Empty Then
                            itemAlreadyExists = ItemExists(cmd, input.ItemCode)
                            ' An item that already exists must already be active. The later UPDATE
                            ' leaves its active flag as it is.
                            If itemAlreadyExists Then EnsureItemIsActive(cmd, input.ItemCode)
                        End If

                        tx.Commit()
                    Catch ex As Exception
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using

        Dim itemMaster As New cls_item_master()
        ' Runs outside any transaction here. From here on the code returned in item.Item_Code is
        ' used, not input.ItemCode.
        Dim item As cls_item_master.ItemMaster = itemMaster.Save_Item_Master(
            CleanText(input.ItemCode),
            CleanText(input.ItemEnName),
            CleanText(input.ItemArName),
            "Stock",
            CleanText(input.Unit),
            CleanText(input.Barcode),
            Convert.ToDouble(input.SalesPrice),
            Convert.ToDouble(input.BuyPrice),
            groupCode,
            input.TaxHeaderId,
            0R,
            supplierShortName,
            supplierCode)

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using tx As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        cmd.CommandText = "
UPDATE SC_MAST
SET GROUP_A = @group_code,
    SUPP_CODE = @supp_code,
    active = CASE WHEN @item_already_exists = 0 THEN 1 ELSE active END,
    modifiy_date = GETDATE()
WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
                        cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = groupCode
                        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = supplierCode
                        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = item.Item_Code
                        cmd.Parameters.Add("@item_already_exists", SqlDbType.Bit).Value = itemAlreadyExists
                        cmd.ExecuteNonQuery()
                        ' Re-checks the item under lock inside this transaction, so the linking
                        ' below is made only for an item that exists and is active.
                        EnsureItemIsActive(cmd, item.Item_Code)

                        UpsertSupplierItem(cmd, supplierCode, item.Item_Code)
                        UpsertIncubatorItemMapping(cmd, input.ContractId, item.Item_Code, input.ProductDate, input.ExpireDate, CleanText(input.ShelfCode), userId)
                        Audit(cmd, "CREATE_QUICK_ITEM", "ITEM", item.Item_Code, "Contract=" & input.ContractId.ToString(), userId)

                        tx.Commit()
                    Catch ex As Exception
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using

        ' The initial stock goes through SaveStockAction, so it gets the same checks, batch ref,
        ' posting and audit as a manual receive, in its own transaction. ReceiveActionId stays 0
        ' when Qty is 0.
        If input.Qty > 0D Then
            Dim stockInput As New BusinessIncubatorStockActionInput() With {
                .ContractId = input.ContractId,
                .ItemCode = item.Item_Code,
                .ActionType = "RECEIVE",
                .Qty = input.Qty,
                .ProductDate = input.ProductDate.Date,
                .ExpireDate = input.ExpireDate.Value.Date
            }
            receiveActionId = SaveStockAction(stockInput, userId)
        End If

        Return New BusinessIncubatorQuickItemResult() With {
            .ItemCode = item.Item_Code,
            .Barcode = item.barcode,
            .GroupCode = groupCode,
            .SupplierCode = supplierCode,
            .ReceiveActionId = receiveActionId
        }
    End Function

    ''' <summary>
    ''' Counts matching SC_MAST codes, so duplicate codes still give True. No lock is taken, unlike
    ''' EnsureItemIsActive.
    ''' </summary>
    Private Shared Function ItemExists(cmd As SqlCommand, itemCode As String) As Boolean
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT COUNT(1) FROM SC_MAST WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
    End Function

    ''' <summary>
    ''' Throws when the code is empty, when no item row exists, or when its active value is NULL or
    ''' not in the accepted set. The UPDLOCK/HOLDLOCK read keeps the row locked until the calling
    ''' transaction ends.
    ''' </summary>
    Private Shared Sub EnsureItemIsActive(cmd As SqlCommand, itemCode As String)
        itemCode = CleanText(itemCode)
        If itemCode = String.Empty Then Throw New ArgumentException("Item code is required.")

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
SELECT TOP 1 active
FROM SC_MAST WITH (UPDLOCK, HOLDLOCK)
WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode

        Dim value As Object = cmd.ExecuteScalar()
        If value Is Nothing OrElse value Is DBNull.Value Then
            Throw New Exception("Item " & itemCode & " was not found in Item Master.")
        End If
        If Not IsItemActiveValue(value) Then
            Throw New Exception("Item " & itemCode & " is inactive in Item Master. Activate the item before entering Business Incubator stock quantity.")
        End If
    End Sub

    ''' <summary>
    ''' The value is compared as upper-case text. A bit True becomes TRUE and a numeric -1 becomes
    ''' -1, and both count as active. 0, N, NO, empty text and NULL all count as inactive.
    ''' </summary>
    Private Shared Function IsItemActiveValue(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False
        Dim normalized As String = CleanText(Convert.ToString(value)).ToUpperInvariant()
        Return normalized = "1" OrElse normalized = "TRUE" OrElse normalized = "T" OrElse normalized = "Y" OrElse normalized = "YES" OrElse normalized = "-1"
    End Function

    ''' <summary>
    ''' An item belongs to the contract when it has a mapping row, or its GROUP_A matches the
    ''' contract's supplier group, or its SUPP_CODE matches the contract's supplier. The INNER JOIN
    ''' on SC_MAST makes a missing item fail with the same message.
    ''' </summary>
    Private Shared Sub EnsureItemBelongsToContract(cmd As SqlCommand, contractId As Integer, itemCode As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
SELECT COUNT(1)
FROM business_incubator_contract c
INNER JOIN SC_MAST m ON m.code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
LEFT JOIN business_incubator_supplier_item map ON map.contract_id = c.contract_id AND map.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
WHERE c.contract_id = @contract_id
  AND (map.item_code IS NOT NULL OR m.GROUP_A COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT OR m.SUPP_CODE COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT);"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        If Convert.ToInt32(cmd.ExecuteScalar()) = 0 Then Throw New Exception("Selected item is not attached to this incubator supplier.")
    End Sub

    ''' <summary>
    ''' Picks the first non-empty barcode from sales price details, preferring the default price
    ''' list and then ordering by price code. Next it tries the first barcode in SC_BAR_CODE in sort
    ''' order. Otherwise it falls back to the item code, so a non-empty code never yields an empty
    ''' barcode.
    ''' </summary>
    Private Shared Function GetDefaultItemBarcode(cmd As SqlCommand, itemCode As String) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
SELECT COALESCE(
    (SELECT TOP 1 sd.barcode FROM SO_sALES_DETAIL sd WHERE sd.item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT AND ISNULL(sd.barcode, '') <> '' ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.Price_Code),
    (SELECT TOP 1 b.Bar_code FROM SC_BAR_CODE b WHERE b.item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT AND ISNULL(b.Bar_code, '') <> '' ORDER BY b.Bar_code),
    @item_code
);"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = CleanText(Code.Default_Price_List_code)
        Return CleanText(Convert.ToString(cmd.ExecuteScalar()))
    End Function

End Class
