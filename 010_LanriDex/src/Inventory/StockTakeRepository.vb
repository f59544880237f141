' Saves, loads, deletes and reverses stock-take documents held in scStockTakeMaster and the detail
' table scStockTakeTrans. SaveDocument decides between Insert and Update, then, for posted
' documents, turns each counted quantity into a movement against the current stock
' (BuildScTranFromStockTake and GetCurrentStockQty) and hands the movements to
' InventoryStockProcess. ProcessBatchItems then writes batch stock and batch movements.
' ReverseStockAndProcessDocument undoes that posting and either deletes the document or sets it
' back to open. Each public method runs its database work on one connection and one transaction,
' and the private helpers receive that connection and transaction from their caller instead of
' opening their own.
Imports System.Data.SqlClient
Imports System.Reflection
Imports GreenTechEventViewer.GreenTechEvent

Namespace Inventory
    Public Class StockTakeRepository

        ''' <summary>
        ''' Returns a SaveDocumentResult whose Result is True only after a commit. On any failure
        ''' the transaction is rolled back and Message carries the reason. A blank docRef is
        ''' generated first, so a new document always gets a reference before the existence check
        ''' decides between Insert and Update.
        ''' </summary>
        Public Shared Function SaveDocument(model As DocumentMasterModel) As SaveDocumentResult

            ' The reference is copied before the null check, so a null model yields a result with
            ' a Nothing DocRef.
            Dim result As New SaveDocumentResult With {
                .Result = False,
                .DocRef = model?.docRef,
                .Message = String.Empty
            }

            ' ------- GUARD -------
            If model Is Nothing Then
                ' A null model returns before any connection is opened, so nothing is written.
                result.Message = "Model is null."
                Message("SaveDocument | Model is NULL", EventLogEntryType.Warning, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                Return result
            End If
            ' ---------------------

            Using con As SqlConnection = GetConnection(60)

                ' A Nothing connection is reported back as a failure and not thrown, which keeps
                ' the caller's result handling the same for both cases.
                If con Is Nothing Then
                    result.Message = "Database connection failed."
                    Message("SaveDocument | Connection is NULL", EventLogEntryType.Error, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                    Return result
                End If

                ' Every command below joins this transaction. The header, the details, the stock
                ' movements, the batch rows and the sc_mast timestamps are therefore committed or
                ' rolled back together.
                Using tran As SqlTransaction = con.BeginTransaction()

                    Try
                        Message("SaveDocument START | docRef=" & model.docRef, EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                        ' ---------- GENERATE DOCREF IF EMPTY ----------
                        If String.IsNullOrWhiteSpace(model.docRef) Then
                            ' Auto_Generate gets a command already bound to the connection and
                            ' transaction, so any numbering it reads or updates belongs to the
                            ' same unit of work as the save.
                            Message("SaveDocument | Generating DocRef", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                            Using cmdDoc As New SqlCommand()
                                cmdDoc.Connection = con
                                cmdDoc.Transaction = tran
                                cmdDoc.CommandTimeout = 0

                                ' The generated reference is written back into the model, so the
                                ' existence check, Insert, Update and the posting steps all use
                                ' it, and the caller sees it through the model as well.
                                model.docRef = Auto_Generate(cmdDoc, model.docType, model.branchCode)
                            End Using
                        End If
                        ' ----------------------------------------------

                        Dim exists As Boolean

                        ' Any returned row means the document exists. ExecuteScalar gives Nothing
                        ' when no row matches, which selects Insert.
                        Using cmd As New SqlCommand("
SELECT 1 
FROM scStockTakeMaster 
WHERE docRef COLLATE DATABASE_DEFAULT = @docRef
", con, tran)
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = model.docRef

                            ' An existing reference goes to Update, which rewrites the header and
                            ' replaces all detail rows. A new one goes to Insert.
                            exists = cmd.ExecuteScalar() IsNot Nothing
                        End Using

                        Message("SaveDocument | Exists=" & exists.ToString() & " | docRef=" & model.docRef, EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                        ' Insert and Update catch their own exceptions and report them as Result
                        ' False, so a failure there reaches the rollback further down and not the
                        ' Catch block.
                        If exists Then
                            Message("SaveDocument | Update START", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                            result = StockTakeRepository.Update(model, con, tran)
                        Else
                            Message("SaveDocument | Insert START", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                            result = StockTakeRepository.Insert(model, con, tran)
                        End If

                        ' ================= STOCK POSTING (POSTED ONLY) =================
                        If result.Result AndAlso model.status = "P" Then

                            ' Posting runs only when the save succeeded and the status is exactly
                            ' "P". Any other status saves the document without touching stock.
                            Message("SaveDocument | Stock Posting START", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                            Using stockCmd As New SqlCommand()
                                stockCmd.Connection = con
                                stockCmd.Transaction = tran
                                stockCmd.CommandTimeout = 0

                                ' The movements are built before ProcessStock runs, so each
                                ' difference is measured against stock as it stood before this
                                ' posting.
                                Dim stockList = BuildScTranFromStockTake(model, stockCmd)
                                Message("SaveDocument | ScTran Count=" & If(stockList Is Nothing, 0, stockList.Count), EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                                ' An empty list, for example when every counted quantity equals
                                ' current stock, skips ProcessStock but still lets the batch step
                                ' run.
                                If stockList IsNot Nothing AndAlso stockList.Count > 0 Then
                                    InventoryStockProcess.ProcessStock(stockList, stockCmd)
                                End If
                            End Using

                            Message("SaveDocument | ProcessBatchItems START", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                            ' This call is outside the inner Try, so a failure here reaches the
                            ' outer Catch and rolls back the whole save, including the stock
                            ' movements already posted.
                            ProcessBatchItems(model, con, tran)
                            Try
                                Message("SaveDocument | Update sc_mast START", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                                ' The subquery reads scStockTakeTrans, which Insert or Update has
                                ' just filled in this transaction, so only items on this document
                                ' get a new modification date.
                                Using cmd As New SqlCommand("
UPDATE sc_mast
SET modifiy_date = GETDATE()
WHERE sc_mast.code IN
(
    SELECT itemCode 
    FROM scStockTakeTrans
    WHERE docRef = @docRef
)
", con, tran)
                                    cmd.CommandTimeout = 0
                                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = model.docRef
                                    cmd.ExecuteNonQuery()
                                End Using
                                Message("SaveDocument | Update sc_mast DONE", EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                            Catch ex As Exception
                                ' Errors in the timestamp update are only logged. The save
                                ' continues to the commit with Result still True.
                                Dim line = New StackTrace(ex, True).GetFrame(0).GetFileLineNumber()
                                Message("SaveDocument | Update sc_mast ERROR | Line=" & line & " | " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                            End Try
                        End If
                        ' ================= STOCK POSTING (POSTED ONLY) =================

                        If Not result.Result Then
                            ' The rollback is wrapped so that a failure while rolling back cannot
                            ' hide the original message in result.Message.
                            Try : tran.Rollback() : Catch : End Try
                            Message("SaveDocument ROLLBACK | " & result.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                            Return result
                        End If

                        ' The commit happens only when Result is True, after every step above has
                        ' finished.
                        tran.Commit()
                        Message("SaveDocument COMMIT | docRef=" & model.docRef, EventLogEntryType.Information, MethodBase.GetCurrentMethod.DeclaringType.FullName)

                        result.Result = True
                        result.DocRef = model.docRef

                        Return result

                    Catch ex As Exception
                        ' Any exception from the steps above, including those from
                        ' ProcessBatchItems or ProcessStock, ends here. The document and stock are
                        ' left as they were before the call.
                        Try : tran.Rollback() : Catch : End Try

                        Dim st As New StackTrace(ex, True)
                        ' The line number comes from the first frame of the exception's trace. It
                        ' is 0 when the trace has no frames or carries no line information.
                        Dim lineNumber As Integer = If(st.FrameCount > 0, st.GetFrame(0).GetFileLineNumber(), 0)

                        result.Message = ex.Message

                        Message("SaveDocument ROLLBACK | Line=" & lineNumber & " | " & ex.Message,
                    EventLogEntryType.Error,
                    MethodBase.GetCurrentMethod.DeclaringType.FullName)

                        Return result
                    End Try
                End Using
            End Using

        End Function
        ''' <summary>
        ''' Writes batch stock for a posted count. For each item with a batch reference or an expiry
        ''' date, it sets the batch's on_hand at the document's location to the counted quantity,
        ''' replaces this document's batch movement for that item and batch, and records the change
        ''' as a movement.
        ''' </summary>
        Private Shared Sub ProcessBatchItems(
    model As DocumentMasterModel,
    con As SqlConnection,
    tran As SqlTransaction
)

            ' Items that are Nothing and items with neither a BatchRef nor an expDate are left
            ' out, since they cannot be keyed to a batch.
            If model Is Nothing OrElse model.items Is Nothing Then Exit Sub

            ' Only items that have BatchRef OR ExpDate
            Dim batchItems = model.items _
        .Where(Function(it)
                   Return it IsNot Nothing AndAlso
                              (Not String.IsNullOrWhiteSpace(it.BatchRef) OrElse
                               it.expDate IsNot Nothing)
               End Function).ToList()

            ' No batch items means no batch rows are read or written.
            If batchItems.Count = 0 Then Exit Sub

            ' ================= LOOP ITEMS =================
            For Each it In batchItems

                ' The batch's on_hand before this count, read by the master command below.
                Dim previousOnHand As Decimal

                ' ---------- 2) BATCH ITEM MASTER ----------
                Using cmd As New SqlCommand("
DECLARE @previous_on_hand DECIMAL(38, 10) = (
    SELECT ISNULL(SUM(on_hand), 0) FROM sc_batch_item_master
    WHERE batch_ref = @batch_ref
      AND item_code = @item_code
      AND loc_code = @loc_code
)
IF EXISTS (
    SELECT 1 FROM sc_batch_item_master
    WHERE batch_ref = @batch_ref
      AND item_code = @item_code
      AND loc_code = @loc_code
)
BEGIN
    UPDATE sc_batch_item_master
    SET
        on_hand = @on_hand,
        expire_date = @expire_date,
        production_date = @production_date,
        barcode = @barcode
    WHERE batch_ref = @batch_ref
      AND item_code = @item_code
      AND loc_code = @loc_code
END
ELSE
BEGIN
    INSERT INTO sc_batch_item_master
    (batch_ref, item_code, barcode, on_hand, loc_code, expire_date, production_date)
    VALUES
    (@batch_ref, @item_code, @barcode, @on_hand, @loc_code, @expire_date, @production_date)
END
SELECT @previous_on_hand
", con, tran)

                    ' The SQL batch first sums the existing on_hand for this batch, item and
                    ' location, then updates the row if it exists or inserts it if not. Either way
                    ' on_hand becomes the counted quantity and is not added to. The final SELECT
                    ' returns the sum taken before the write.
                    cmd.CommandTimeout = 0

                    ' ---------- GENERATE / USE BATCH REF ----------
                    Dim batchRef As String = it.BatchRef

                    ' A BatchRef that is not blank is kept as it stands, even when an expiry date
                    ' is also present.
                    If String.IsNullOrWhiteSpace(batchRef) AndAlso it.expDate IsNot Nothing Then
                        ' An item without a batch reference is keyed by its expiry date instead.
                        ' For example, 5 March 2025 becomes "EXP20250305", the same form that
                        ' InsertDetails stores, and the invariant culture keeps the date the same
                        ' on every machine.
                        batchRef = "EXP" & it.expDate.Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    End If

                    ' The date parameters use SqlDbType.Date, so any time of day on the model's
                    ' dates is dropped in the batch tables.
                    cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar).Value = batchRef
                    cmd.Parameters.Add("@expire_date", SqlDbType.Date).Value =
                If(it.expDate IsNot Nothing, CType(it.expDate.Value, Object), DBNull.Value)
                    cmd.Parameters.Add("@production_date", SqlDbType.Date).Value =
                If(it.proDate IsNot Nothing, CType(it.proDate, Object), DBNull.Value)
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar).Value = it.ItemCode
                    cmd.Parameters.Add("@barcode", SqlDbType.VarChar).Value = it.Barcode
                    ' Qty is the counted quantity, so a count of 0 sets the batch's on_hand to 0
                    ' and does not delete the row.
                    cmd.Parameters.Add("@on_hand", SqlDbType.Decimal).Value = it.Qty
                    cmd.Parameters.Add("@loc_code", SqlDbType.VarChar).Value = model.InvCode

                    ' The first query returns 0 when no row existed before, so for a new batch the
                    ' whole counted quantity becomes the movement.
                    previousOnHand = Convert.ToDecimal(cmd.ExecuteScalar())

                    ' The item keeps the generated reference, so the delete and insert below match
                    ' the master row just written.
                    it.BatchRef = batchRef
                End Using

                ' ---------- 3) DELETE OLD BATCH TRANSACTION ----------
                Using cmd As New SqlCommand("
DELETE FROM sc_batch_item_trans
WHERE doc_ref = @doc_ref
  AND doc_type = @doc_type
  AND item_code = @item_code
  AND batch_ref = @batch_ref
", con, tran)

                    ' Deleting this document's earlier movement for the same item and batch first
                    ' means saving a posted document again leaves one movement row, not two.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = model.docRef
                    cmd.Parameters.Add("@doc_type", SqlDbType.VarChar).Value = model.docType
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar).Value = it.ItemCode
                    cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar).Value = it.BatchRef
                    cmd.ExecuteNonQuery()
                End Using

                ' ---------- 4) INSERT BATCH TRANSACTION ----------
                Using cmd As New SqlCommand("
INSERT INTO sc_batch_item_trans
(batch_ref, tranid, item_code, barcode, qty, doc_ref, doc_type, loc_code, expire_date, product_date)
VALUES
(@batch_ref, @tranid, @item_code, @barcode, @qty, @doc_ref, @doc_type, @loc_code, @expire_date, @product_date)
", con, tran)

                    ' The movement carries the document's own docType, and the reversal later
                    ' selects batch movements whose doc_type is 'ST'.
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar).Value = it.BatchRef
                    ' TranId is the detail row id when the model came from GetStockTake.
                    cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = it.TranId
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar).Value = it.ItemCode
                    cmd.Parameters.Add("@barcode", SqlDbType.VarChar).Value = it.Barcode
                    ' The movement is the count less the previous on_hand, so the reversal, which
                    ' takes it off on_hand, restores that value.
                    cmd.Parameters.Add("@qty", SqlDbType.Decimal).Value = it.Qty - previousOnHand
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = model.docRef
                    cmd.Parameters.Add("@doc_type", SqlDbType.VarChar).Value = model.docType
                    cmd.Parameters.Add("@loc_code", SqlDbType.VarChar).Value = model.InvCode
                    cmd.Parameters.Add("@expire_date", SqlDbType.Date).Value =
                If(it.expDate IsNot Nothing, CType(it.expDate, Object), DBNull.Value)
                    cmd.Parameters.Add("@product_date", SqlDbType.Date).Value =
                If(it.proDate IsNot Nothing, CType(it.proDate, Object), DBNull.Value)
                    cmd.ExecuteNonQuery()
                End Using

            Next

        End Sub

        ''' <summary>
        ''' Writes the header and then all detail rows on the caller's connection and transaction.
        ''' Any exception becomes Result False with the exception's message, and is logged. The
        ''' caller must roll back, because a header that was already inserted is not removed here.
        ''' </summary>
        Private Shared Function Insert(model As DocumentMasterModel,
                                       con As SqlConnection,
                                       tran As SqlTransaction) As SaveDocumentResult

            Dim result As New SaveDocumentResult With {
        .Result = False,
        .DocRef = model?.docRef,
        .Message = String.Empty
    }

            Try
                ' This check sits inside the Try, so a null model returns a plain failure without
                ' logging.
                If model Is Nothing Then
                    result.Message = "Model is null."
                    Return result
                End If


                ' ---------------- MASTER INSERT ----------------
                Using cmd As New SqlCommand("
            INSERT INTO scStockTakeMaster
            (docRef, docDate, userID, branchCode, InvCode, status, invYear, invMonth, totalCost)
            VALUES
            (@docRef,@docDate,@userID,@branchCode,@InvCode,@status,@invYear,@invMonth,@totalCost)", con, tran)

                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = model.docRef
                    cmd.Parameters.Add("@docDate", SqlDbType.DateTime).Value = model.docDate
                    cmd.Parameters.Add("@userID", SqlDbType.VarChar).Value = model.userID
                    cmd.Parameters.Add("@branchCode", SqlDbType.VarChar).Value = model.branchCode
                    cmd.Parameters.Add("@InvCode", SqlDbType.VarChar).Value = model.InvCode
                    cmd.Parameters.Add("@status", SqlDbType.VarChar).Value = model.status
                    cmd.Parameters.Add("@invYear", SqlDbType.VarChar).Value = model.invYear
                    cmd.Parameters.Add("@invMonth", SqlDbType.VarChar).Value = model.invMonth
                    cmd.Parameters.Add("@totalCost", SqlDbType.Decimal).Value = model.totalCost

                    cmd.ExecuteNonQuery()
                End Using

                ' ---------------- DETAILS INSERT ----------------
                InsertDetails(model, con, tran)

                ' Success is set only after InsertDetails returns, so an error while writing any
                ' detail row fails the whole insert.
                result.Result = True
                result.Message = "Inserted successfully."
                Return result

            Catch ex As Exception
                ' The exception is not rethrown, so SaveDocument learns of the failure only
                ' through Result and Message.
                result.Message = ex.Message

                Message("StockTakeRepository.Insert: " & ex.Message,
                EventLogEntryType.Error,
                MethodBase.GetCurrentMethod.DeclaringType.FullName)

                Return result
            End Try

        End Function


        ''' <summary>
        ''' Rewrites every header column except docRef, deletes all existing detail rows and inserts
        ''' the model's items again, so the saved details always equal the current item list. The
        ''' model must not be Nothing, since its docRef is read before the Try.
        ''' </summary>
        Private Shared Function Update(model As DocumentMasterModel,
                               con As SqlConnection,
                               tran As SqlTransaction) As SaveDocumentResult

            ' Unlike Insert, the reference is read without a null check, so a null model throws
            ' here and the exception goes to SaveDocument's outer Catch.
            Dim result As New SaveDocumentResult With {
        .Result = False,
        .DocRef = model.docRef,
        .Message = String.Empty
    }

            Try
                ' ---------------- MASTER UPDATE ----------------
                Using cmd As New SqlCommand("
            UPDATE scStockTakeMaster SET
                docDate    = @docDate,
                userID     = @userID,
                branchCode = @branchCode,
                InvCode    = @InvCode,
                status     = @status,
                invYear    = @invYear,
                invMonth   = @invMonth,
                totalCost  = @totalCost
            WHERE docRef = @docRef", con, tran)

                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = model.docRef
                    cmd.Parameters.Add("@docDate", SqlDbType.DateTime).Value = model.docDate
                    cmd.Parameters.Add("@userID", SqlDbType.VarChar).Value = model.userID
                    cmd.Parameters.Add("@branchCode", SqlDbType.VarChar).Value = model.branchCode
                    cmd.Parameters.Add("@InvCode", SqlDbType.VarChar).Value = model.InvCode
                    cmd.Parameters.Add("@status", SqlDbType.VarChar).Value = model.status
                    cmd.Parameters.Add("@invYear", SqlDbType.VarChar).Value = model.invYear
                    cmd.Parameters.Add("@invMonth", SqlDbType.VarChar).Value = model.invMonth
                    cmd.Parameters.Add("@totalCost", SqlDbType.Decimal).Value = model.totalCost

                    ' The header update does not check how many rows it changed. SaveDocument only
                    ' calls this method after it has found the docRef.
                    cmd.ExecuteNonQuery()
                End Using

                ' ---------------- DELETE OLD DETAILS ----------------
                Using cmd As New SqlCommand("DELETE FROM scStockTakeTrans WHERE docRef=@docRef", con, tran)
                    ' All old details are removed, including items dropped from the model, before
                    ' the current list is inserted.
                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = model.docRef
                    cmd.ExecuteNonQuery()
                End Using

                ' ---------------- INSERT DETAILS ----------------
                InsertDetails(model, con, tran)

                ' This message differs from Insert's message, so callers can tell which path ran.
                result.Result = True
                result.Message = "Saved successfully."
                Return result

            Catch ex As Exception
                result.Message = ex.Message

                Message("StockTakeRepository.Update: " & ex.Message,
                EventLogEntryType.Error,
                MethodBase.GetCurrentMethod.DeclaringType.FullName)

                Return result
            End Try

        End Function


        ' ===================== DELETE (HEADER + DETAILS) =====================
        Public Shared Function Delete(docRef As String) As Boolean

            ' Deletes only the two stock-take tables. Stock movements and batch rows stay as they
            ' are, unlike ReverseStockAndProcessDocument with DeleteDocument. The return is False
            ' when there is no connection or when any error occurs, and True after a commit even
            ' if no row matched.
            Using con As SqlConnection = GetConnection(60)

                If con Is Nothing Then
                    Return False
                End If

                Using tran = con.BeginTransaction()
                    Try
                        ' Details are deleted before the header, in one batch within the
                        ' transaction, so either both go or neither does.
                        Using cmd As New SqlCommand("
                        DELETE FROM scStockTakeTrans WHERE docRef=@docRef;
                        DELETE FROM scStockTakeMaster WHERE docRef=@docRef;", con, tran)
                            ' AddWithValue infers the parameter type from the string, whereas the
                            ' other methods here declare VarChar.
                            cmd.Parameters.AddWithValue("@docRef", docRef)
                            cmd.ExecuteNonQuery()
                        End Using

                        tran.Commit()
                        Return True

                    Catch ex As Exception
                        ' The error is logged and reported as False. The caller gets no message
                        ' text.
                        Try : tran.Rollback() : Catch : End Try
                        Message("StockTakeRepository: " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod.DeclaringType.FullName)
                        Return False
                    End Try
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Inserts one scStockTakeTrans row per usable item with a single prepared command. The
        ''' parameters are declared once and only their values change for each row. A null model or
        ''' an empty item list writes nothing.
        ''' </summary>
        Private Shared Sub InsertDetails(model As DocumentMasterModel,
                                         con As SqlConnection,
                                         tran As SqlTransaction)

            ' When there are no items, a header can exist without details, and Update will still
            ' have deleted any old ones.
            If model Is Nothing OrElse model.items Is Nothing OrElse model.items.Count = 0 Then Exit Sub

            ' Only ONE detail table for stock take
            Using cmd As New SqlCommand("
        INSERT INTO scStockTakeTrans
        (docRef,itemCode,barcode,qty,avgCost,batchRef,proDate,expDate,userID)
        VALUES
        (@docRef,@itemCode,@barcode,@qty,@avgCost,@batchRef,@proDate,@expDate,@userID)", con, tran)

                ' The date parameters here are DateTime, so the detail table keeps any time of
                ' day, while the batch tables store dates only.
                cmd.Parameters.Add("@docRef", SqlDbType.VarChar)
                cmd.Parameters.Add("@itemCode", SqlDbType.VarChar)
                cmd.Parameters.Add("@barcode", SqlDbType.VarChar)
                cmd.Parameters.Add("@qty", SqlDbType.Decimal)
                cmd.Parameters.Add("@avgCost", SqlDbType.Decimal)
                cmd.Parameters.Add("@batchRef", SqlDbType.VarChar)
                cmd.Parameters.Add("@proDate", SqlDbType.DateTime)
                cmd.Parameters.Add("@expDate", SqlDbType.DateTime)
                cmd.Parameters.Add("@userID", SqlDbType.VarChar)

                ' ================= CLEAN ITEMS (REMOVE EMPTY ROWS) =================
                Dim cleanItems = model.items _
            .Where(Function(d) Not String.IsNullOrWhiteSpace(d.ItemCode) AndAlso
                               Not String.IsNullOrWhiteSpace(d.Barcode)).ToList()

                ' Rows with a blank ItemCode or Barcode are skipped without logging, for example
                ' an empty trailing grid row.
                For Each d In cleanItems

                    cmd.Parameters("@docRef").Value = model.docRef
                    cmd.Parameters("@itemCode").Value = d.ItemCode
                    cmd.Parameters("@barcode").Value = d.Barcode
                    cmd.Parameters("@qty").Value = d.Qty
                    cmd.Parameters("@avgCost").Value = d.Cost
                    ' Every value is set again for each row, so no value can carry over from the
                    ' previous item.
                    cmd.Parameters("@proDate").Value = If(d.proDate.HasValue, CType(d.proDate.Value, Object), DBNull.Value)
                    ' SET EXPIRE DATE
                    ' IF NO BATCH → GENERATE BATCH FROM EXPIRE DATE
                    Dim batchRef As String = d.BatchRef

                    If d.expDate.HasValue AndAlso String.IsNullOrWhiteSpace(batchRef) Then
                        ' This builds "EXP" plus yyyyMMdd, for example "EXP20250305". It matches
                        ' the form that ProcessBatchItems writes for the same expiry, so the
                        ' detail table and the batch tables hold the same reference for one item.
                        batchRef = "EXP" & d.expDate.Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    End If

                    ' expDate is stored as given. Only the batch reference is derived from it.
                    cmd.Parameters("@expDate").Value =
                       If(d.expDate.HasValue,
                          CType(d.expDate.Value, Object),
                          DBNull.Value)

                    ' With no batch reference and no expiry date, an empty string is stored and
                    ' not NULL.
                    cmd.Parameters("@batchRef").Value =
                       If(String.IsNullOrWhiteSpace(batchRef), String.Empty, batchRef)
                    ' An item without its own user takes the document's userID.
                    cmd.Parameters("@userID").Value =
    If(String.IsNullOrWhiteSpace(d.userID), model.userID, d.userID)

                    cmd.ExecuteNonQuery()
                Next

            End Using

        End Sub

        ''' <summary>
        ''' Loads a document by reference with its detail rows. It returns Nothing when there is no
        ''' connection, when no header matches, or when any error occurs, so a caller cannot tell a
        ''' missing document from a failed read.
        ''' </summary>
        Public Shared Function GetStockTake(docRef As String) As DocumentMasterModel

            Using con As SqlConnection = GetConnection(60)
                ' Nothing here also means "not found", as for the other failure cases below.
                If con Is Nothing Then Return Nothing

                Try
                    Dim doc As DocumentMasterModel = Nothing

                    ' Two result sets come back from one round trip: the header first, then the
                    ' details ordered by itemCode, with the English and Arabic item names looked
                    ' up from sc_mast for each row.
                    Dim sql As String = "
SELECT docRef, docDate, userID, branchCode, InvCode,
       status, invYear, invMonth, totalCost, createdTime,isnull(periodID,0) as periodID
FROM scStockTakeMaster
WHERE docRef = @docRef;

SELECT id, docRef, itemCode, barcode, qty, (select name from sc_mast where sc_mast.code=scStockTakeTrans.itemCode) as enName,(select ar_descr from sc_mast where sc_mast.code=scStockTakeTrans.itemCode) as arName, avgCost,
       batchRef, proDate, expDate, userID, createdTime
FROM scStockTakeTrans
WHERE docRef = @docRef
ORDER BY itemCode;
"

                    Using cmd As New SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        ' The read runs without a transaction, so it sees only committed data.
                        cmd.Parameters.AddWithValue("@docRef", docRef)

                        Using rdr = cmd.ExecuteReader()

                            ' Only the first header row is used. The reference is expected to
                            ' match at most one row.
                            If rdr.Read() Then
                                doc = New DocumentMasterModel() With {
                            .docRef = rdr("docRef").ToString(),
                            .docDate = CDate(rdr("docDate")),
                            .userID = rdr("userID").ToString(),
                            .branchCode = rdr("branchCode").ToString(),
                            .InvCode = rdr("InvCode").ToString(),
                            .status = rdr("status").ToString(),
                            .invYear = rdr("invYear").ToString(),
                            .invMonth = rdr("invMonth").ToString(),
                            .totalCost = CDec(rdr("totalCost")),
                            .createdTime = CDate(rdr("createdTime")),
                            .periodID = If(IsDBNull(rdr("periodID")), 0, CInt(rdr("periodID")))
                        }
                            Else
                                ' The reader and connection are released by the Using blocks even
                                ' on this early return.
                                Return Nothing
                            End If

                            ' The items are added to the collection the new model already has,
                            ' since doc.items is not assigned here.
                            If rdr.NextResult() Then
                                While rdr.Read()
                                    ' TranId takes the detail row's id, and ProcessBatchItems
                                    ' later writes it as the batch movement's tranid.
                                    doc.items.Add(New BillTransaction() With {
                                .TranId = CInt(rdr("id")),
                                .docRef = rdr("docRef").ToString(),
                                .ItemCode = rdr("itemCode").ToString(),
                                .Barcode = rdr("barcode").ToString(),
                                .Qty = CDec(rdr("qty")),
                                .Cost = CDec(rdr("avgCost")),
                                .BatchRef = rdr("batchRef").ToString(),
                                .proDate = If(IsDBNull(rdr("proDate")), CType(Nothing, Date?), CDate(rdr("proDate"))),
                                .expDate = If(IsDBNull(rdr("expDate")), CType(Nothing, Date?), CDate(rdr("expDate"))),
                                .userID = rdr("userID").ToString(),
                                .stampdatetime = CDate(rdr("createdTime")),
                                .ItemEnName = rdr("enName").ToString(),
                                .ItemArName = rdr("arName").ToString()
                            })
                                End While
                            End If

                        End Using
                    End Using

                    Return doc

                Catch ex As Exception
                    Message("GetStockTake StockTakeRepository: " & ex.Message,
                        EventLogEntryType.Error,
                        MethodBase.GetCurrentMethod.DeclaringType.FullName)
                    ' Read errors are logged and turned into Nothing and are not thrown.
                    Return Nothing
                End Try
            End Using

        End Function


        ''' <summary>
        ''' Turns each counted item into a stock movement equal to the count minus the stock
        ''' currently recorded for that item, location, year and period. Items whose count already
        ''' matches are left out. Each lookup runs on the shared command, which the caller then
        ''' passes to ProcessStock.
        ''' </summary>
        Private Shared Function BuildScTranFromStockTake(
    model As DocumentMasterModel,
    cmd As SqlCommand
) As List(Of ScTranModel)

            Dim result As New List(Of ScTranModel)

            ' A missing model, item list or command yields an empty list, and SaveDocument then
            ' skips ProcessStock.
            If model Is Nothing OrElse model.items Is Nothing OrElse cmd Is Nothing Then
                Return result
            End If

            For Each it In model.items

                Try
                    ' Items that are Nothing or have no item code are logged and skipped. The rest
                    ' of the list is still processed.
                    If it Is Nothing OrElse String.IsNullOrWhiteSpace(it.ItemCode) Then
                        Message("BuildScTranFromStockTake skipped: missing ItemCode", EventLogEntryType.Warning,
                        MethodBase.GetCurrentMethod.DeclaringType.FullName)
                        Continue For
                    End If

                    ' ===== Current stock qty =====
                    Dim currentQty As Decimal =
                    GetCurrentStockQty(cmd, it.ItemCode, model.InvCode, model.invYear, model.invMonth)

                    ' For example, a count of 12 against current stock of 10 gives +2, and a count
                    ' of 8 gives -2, so posting the movement brings stock to the counted figure.
                    Dim diffQty As Decimal = it.Qty - currentQty

                    ' A zero difference produces no movement row at all.
                    If diffQty = 0 Then Continue For

                    ' YEAR and PRD come from the document's inventory period, not from docDate, so
                    ' the movement lands in the same period that was queried.
                    Dim st As New ScTranModel With {
                    .YEAR = model.invYear,
                    .PRD = model.invMonth,
                    .LOCN_CODE = model.InvCode,
                    .ITEM = it.ItemCode,
                    .DOC_TYPE = model.docType,
                    .DOC_REF = model.docRef,
                    .DOC_DATE = model.docDate,
                    .QTY = diffQty,
                    .COST = CDbl(it.Cost),
                    .PRICE = it.Cost,
                    .ModuleCode = "SC",
                    .UNIT = it.Unit,
                    .USR = model.userID
                }
                    ' The stock before the count is kept on the movement, and the reversal negates
                    ' it along with QTY.
                    st.current_qty = currentQty

                    result.Add(st)

                Catch ex As Exception
                    ' An exception for one item only drops that item's movement. The save still
                    ' goes on without it.
                    Message("BuildScTranFromStockTake Item=" & it.ItemCode & " : " & ex.Message,
                        EventLogEntryType.Error,
                        MethodBase.GetCurrentMethod.DeclaringType.FullName)
                End Try
            Next

            Return result

        End Function

        ''' <summary>
        ''' Returns the net quantity of an item at a location for one year and period, summed from
        ''' SC_STAT. It changes the command it is given.
        ''' </summary>
        Private Shared Function GetCurrentStockQty(
    cmd As SqlCommand,
    itemCode As String,
    loc As String,
    year As String,
    prd As String
) As Decimal

            Try
                ' A command with no connection gives 0, the same value as an item with no stock.
                If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return 0D

                ' The parameters and text are replaced each time, so the same command can be
                ' reused for every item, but it keeps this query afterwards.
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Receipt types add and issue types subtract. For example, OP 100, IN 30 and ST 5
                ' give 100 - 30 + 5 = 75, and types not in either list count as 0.
                cmd.CommandText = "
            SELECT ISNULL(SUM(
                CASE
                    WHEN DOC_TYPE IN ('OP','ST','SR','PC','DN','PINV','GRN') THEN QTY
                    WHEN DOC_TYPE IN ('IN','PN','CN','PR') THEN -QTY
                    ELSE 0
                END
            ),0)
            FROM SC_STAT WITH (NOLOCK)
            WHERE ITEM=@ITEM
              AND LOCN_CODE=@LOCN
              AND YEAR=@YEAR
              AND PRD=@PRD"

                cmd.Parameters.Add("@ITEM", SqlDbType.VarChar).Value = itemCode
                cmd.Parameters.Add("@LOCN", SqlDbType.VarChar).Value = loc
                cmd.Parameters.Add("@YEAR", SqlDbType.VarChar).Value = year
                cmd.Parameters.Add("@PRD", SqlDbType.VarChar).Value = prd

                Dim o = cmd.ExecuteScalar()
                ' ISNULL already turns an empty set into 0. This check also covers a missing row
                ' or a null.
                If o Is Nothing OrElse o Is DBNull.Value Then Return 0D

                Return Convert.ToDecimal(o)

            Catch ex As Exception
                Message("GetCurrentStockQty: " & ex.Message,
            EventLogEntryType.Error,
            MethodBase.GetCurrentMethod.DeclaringType.FullName)
                ' Errors are logged and read as 0 stock, so the whole counted quantity then
                ' becomes the movement for that item.
                Return 0D
            End Try

        End Function
        ''' <summary>
        ''' Undoes a posted stock take by posting negated copies of its ST movements and taking its
        ''' batch movements off batch stock. It then either deletes the document or sets it back to open. Everything
        ''' runs in one transaction.
        ''' </summary>
        Public Shared Function ReverseStockAndProcessDocument(
        docRef As String, action As StockTakeAction) As SaveDocumentResult

            Dim result As New SaveDocumentResult With {
        .Result = False,
        .DocRef = docRef,
        .Message = String.Empty
    }

            ' A blank reference fails before any connection is opened.
            If String.IsNullOrWhiteSpace(docRef) Then
                result.Message = "Invalid document reference."
                Return result
            End If

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    result.Message = "Database connection failed."
                    Return result
                End If

                Using tran = con.BeginTransaction()

                    Try
                        ' -----------------------------
                        ' 1️⃣ Load ST transactions
                        ' -----------------------------
                        Dim revList As New List(Of ScTranModel)

                        ' Only this document's SC_TRAN rows with DOC_TYPE 'ST' are read. Each is
                        ' copied with QTY, COST, PRICE and current_qty negated, so posting the
                        ' copy cancels the original movement.
                        Using cmd As New SqlCommand("
SELECT 
    YEAR, PRD, LOCN_CODE, ITEM, DOC_TYPE, DOC_REF, DOC_DATE,
    OTH_REF, OTH_DATE, CUS_SUPP,
    QTY, COST, PRICE, MODULE, UNIT, USR,
    stampdatetime, current_qty
FROM SC_TRAN
WHERE DOC_REF = @docRef
AND DOC_TYPE = @DOC_TYPE
", con, tran)

                            cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = docRef
                            cmd.Parameters.Add("@DOC_TYPE", SqlDbType.VarChar).Value = "ST"

                            Using r = cmd.ExecuteReader()
                                While r.Read()

                                    ' PRD is padded to two digits, so a stored "3" becomes "03" in
                                    ' the reversal row.
                                    revList.Add(New ScTranModel With {
                                .YEAR = r("YEAR").ToString(),
                                .PRD = r("PRD").ToString().PadLeft(2, "0"c),
                                .LOCN_CODE = r("LOCN_CODE").ToString(),
                                .ITEM = r("ITEM").ToString(),
                                .DOC_TYPE = r("DOC_TYPE").ToString(),
                                .DOC_REF = r("DOC_REF").ToString(),
                                .DOC_DATE = CDate(r("DOC_DATE")),
                                .QTY = -CDec(r("QTY")),
                                .COST = -CDec(r("COST")),
                                .PRICE = -CDec(r("PRICE")),
                                .ModuleCode = r("MODULE").ToString(),
                                .UNIT = r("UNIT").ToString(),
                                .USR = r("USR").ToString(),
                                .current_qty = -CDec(r("current_qty"))
                            })
                                End While
                            End Using
                        End Using

                        ' -----------------------------
                        ' 2️⃣ Apply reversal (AS SC_TRAN + STAT)
                        ' -----------------------------
                        If revList.Count > 0 Then
                            ' With no ST movements found, for example when every count matched
                            ' stock, ProcessStock is skipped and the batch step still runs.
                            Using stockCmd As New SqlCommand()
                                stockCmd.Connection = con
                                stockCmd.Transaction = tran
                                stockCmd.CommandTimeout = 0

                                InventoryStockProcess.ProcessStock(revList, stockCmd)
                            End Using
                        End If
                        ' Each batch's on_hand loses the sum of this document's movements for it.
                        ' With a count of 10 over a previous 7, the movement is 3, so 10 - 3
                        ' restores 7. Batches with no movement from this document are not joined
                        ' and stay unchanged.
                        Using cmd As New SqlCommand("
UPDATE m
SET m.on_hand = m.on_hand - ISNULL(t.sum_qty, 0)
FROM sc_batch_item_master m
INNER JOIN (
    SELECT item_code, batch_ref, loc_code, SUM(qty) AS sum_qty
    FROM sc_batch_item_trans
    WHERE doc_ref = @docRef and doc_type='ST'
    GROUP BY item_code, batch_ref, loc_code
) t
    ON t.item_code = m.item_code
   AND t.batch_ref = m.batch_ref
   AND t.loc_code = m.loc_code;", con, tran)

                            cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = docRef
                            cmd.ExecuteNonQuery()
                        End Using
                        ' -----------------------------
                        ' 3️⃣ Action handling
                        ' -----------------------------
                        Select Case action

                            ' Removes the document's ST stock movements, its details, its header
                            ' and its batch movements, after the stock and batch reversals above.
                            Case StockTakeAction.DeleteDocument

                                ' The batch movements are deleted only after the UPDATE above has
                                ' read them.
                                Using cmd As New SqlCommand("
DELETE FROM SC_TRAN WHERE DOC_REF=@docRef AND DOC_TYPE='ST';
DELETE FROM scStockTakeTrans WHERE docRef=@docRef;
DELETE FROM scStockTakeMaster WHERE docRef=@docRef;
DELETE from sc_batch_item_trans where doc_ref=@docRef and doc_type='ST';

", con, tran)

                                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = docRef
                                    cmd.ExecuteNonQuery()
                                End Using

                            ' Keeps the document and its details but removes its ST movements and
                            ' batch movements and sets its status to 'O', so it can be saved and
                            ' posted again.
                            Case StockTakeAction.ReOpenDocument

                                ' The sc_mast timestamp is refreshed for the items on the
                                ' document, as SaveDocument does when posting.
                                Using cmd As New SqlCommand("
DELETE FROM SC_TRAN WHERE DOC_REF=@docRef AND DOC_TYPE='ST';
UPDATE scStockTakeMaster SET status = 'O' WHERE docRef = @docRef ;
update sc_mast set modifiy_date = getdate() where sc_mast.code in (select itemCode from scStockTakeTrans WHERE docRef = @docRef);
DELETE from sc_batch_item_trans where doc_ref=@docRef and doc_type='ST';

", con, tran)

                                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar).Value = docRef
                                    cmd.ExecuteNonQuery()
                                End Using

                        End Select

                        ' The commit runs for any action value. Only the two cases above delete
                        ' the document or reopen it.
                        tran.Commit()

                        result.Result = True
                        ' The message is chosen only by whether the action was DeleteDocument.
                        result.Message =
                    If(action = StockTakeAction.DeleteDocument,
                       "Document deleted successfully.",
                       "Document re-opened successfully.")

                        Return result

                    Catch ex As Exception
                        Try : tran.Rollback() : Catch : End Try
                        result.Message = ex.Message

                        Message("StockTakeRepository.ReverseStockAndProcessDocument " & ex.Message,
                        EventLogEntryType.Error,
                        MethodBase.GetCurrentMethod.DeclaringType.FullName)

                        Return result
                    End Try

                End Using
            End Using

        End Function


    End Class
End Namespace
