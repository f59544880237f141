' Voids or re-opens a saved document inside one SQL transaction and undoes what saving it wrote.
' The overload without a connection gets one and passes it to the connection-taking Delete. That
' overload validates its input and runs the header and accounting batch. It then runs the per-line
' stock batch and deletes the serial history, and commits only after all three succeed. Both Build
' functions return plain SQL text with values spliced in through the quoting helpers below, so
' each batch runs as a single command.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text

''' <summary>
''' Delete (void/re-open) a saved document and reverse every dependent
''' data side-effect that was performed at save time.
''' </summary>
Public NotInheritable Class DocumentDeleteRepository

    ''' <summary>
    ''' Writes the failure to the event log under this class's full name. Any error raised while
    ''' logging is swallowed, so it cannot replace the exception being reported.
    ''' </summary>
    Private Shared Sub LogError(ByVal fn As String, ByVal ex As Exception)
        Try
            GreenTechEventViewer.GreenTechEvent.Message(
                fn & " failed: " & ex.Message,
                Diagnostics.EventLogEntryType.Error,
                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        Catch
        End Try
    End Sub


#Region "Shared SQL helpers (Delete scope only)"

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Nothing becomes an empty string, so a missing value is compared as ''
    ''' rather than NULL.
    ''' </summary>
    Private Shared Function SqlSafe(ByVal s As String) As String
        If s Is Nothing Then Return String.Empty
        Return s.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Formats with the invariant culture so the decimal separator is a point, e.g. 2.5 stays 2.5
    ''' instead of 2,5 on a comma-decimal machine.
    ''' </summary>
    Private Shared Function SqlDec(ByVal v As Decimal) As String
        Return v.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Always returns the text of a whole number: blank input or anything that does not parse as a
    ''' Long yields 0, so " 42 " gives 42 and "12a" gives 0.
    ''' </summary>
    Private Shared Function SqlSafeNumber(ByVal s As String) As String
        If String.IsNullOrWhiteSpace(s) Then Return "0"
        Dim n As Long
        If Long.TryParse(s.Trim(), Globalization.NumberStyles.Integer, CultureInfo.InvariantCulture, n) Then
            Return n.ToString(CultureInfo.InvariantCulture)
        End If
        Return "0"
    End Function


#End Region

#Region "Delete / Re-open"

    ''' <summary>
    ''' Runs the whole reversal on the caller's open connection, and nothing is committed unless
    ''' every step succeeds. Failures come back in the result message instead of being thrown.
    ''' Re_Open writes status O instead of D.
    ''' </summary>
    Public Shared Function Delete(ByVal cn As SqlConnection, ByVal doc As DocumentMasterModel,
                                  ByVal currentUserID As String, ByVal _Business_type As BusinessType,
                                  Optional ByVal Re_Open As Boolean = False) As SaveDocumentResult
        ' DocRef is filled up front so that even the early validation failures report which
        ' document was asked for.
        Dim r As New SaveDocumentResult With {.Result = False, .Message = "", .DocRef = If(doc IsNot Nothing, doc.docRef, "")}

        If doc Is Nothing OrElse String.IsNullOrWhiteSpace(doc.docRef) Then
            r.Message = "Invalid document."
            Return r
        End If
        ' The caller owns this connection, so it is checked rather than opened here, and a closed
        ' one is rejected before any transaction starts.
        If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
            r.Message = "Database connection is not available."
            Return r
        End If

        Try
            Using tx = cn.BeginTransaction("delete_document")
                Using cmd = cn.CreateCommand()
                    cmd.Transaction = tx
                    ' Zero disables the command timeout; the generated batches grow with the
                    ' number of document lines.
                    cmd.CommandTimeout = 0

                    Try
                        ' Set once on the session so the later multi-statement batches do not
                        ' return row-count messages.
                        cmd.CommandText = "SET NOCOUNT ON;"
                        cmd.ExecuteNonQuery()

                        ' Month is zero-padded to two digits and year to four, e.g. month 7
                        ' becomes 07. These go to the stock procedure as its period and year
                        ' strings.
                        Dim docDate As String = doc.docDate.Month.ToString("00", CultureInfo.InvariantCulture)
                        Dim docYear As String = doc.docDate.Year.ToString("0000", CultureInfo.InvariantCulture)
                        Dim doc_ref As String = doc.docRef
                        Dim doc_type As String = doc.docType
                        Dim docStatus As String = doc.status

                        ' Throws for an unrecognised doc type. That lands in the Catch below and
                        ' rolls back before any document data has changed.
                        cmd.CommandText = BuildHeaderAndAccountingSql(doc_ref, doc_type, docStatus,
                                                                       If(doc.entityMaster IsNot Nothing, doc.entityMaster.CustomerCode, ""), Re_Open, _Business_type)
                        cmd.ExecuteNonQuery()

                        ' Reverse stock + batch + barcode-state per line
                        Dim itemsBatchSql = BuildItemsBatchSql(doc, docDate, docYear, currentUserID, Re_Open)
                        ' An empty string means there are no usable lines, so no stock batch is
                        ' sent.
                        If Not String.IsNullOrWhiteSpace(itemsBatchSql) Then
                            cmd.CommandText = itemsBatchSql
                            cmd.ExecuteNonQuery()
                        End If


                        ' Serial history rows for this doc
                        cmd.Parameters.Clear()
                        cmd.CommandText = "DELETE sc_serial_item_history WHERE doc_ref=@doc_ref;"
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref
                        cmd.ExecuteNonQuery()

                        tx.Commit()
                        r.Result = True
                        r.Message = "Document deleted successfully."
                        Return r
                    Catch ex As Exception
                        ' Rollback errors are ignored so that the original exception is the one
                        ' logged and returned.
                        Try : tx.Rollback() : Catch : End Try
                        LogError("DocumentDeleteRepository.Delete", ex)
                        r.Message = "DocumentDeleteRepository.Delete: " & ex.Message
                        Return r
                    End Try
                End Using
            End Using
        Catch ex As Exception
            LogError("DocumentDeleteRepository.Delete", ex)
            r.Message = "DocumentDeleteRepository.Delete: " & ex.Message
            Return r
        End Try
    End Function
    ''' <summary>
    ''' Gets its own connection, which the Using disposes once the delegated delete has returned.
    ''' </summary>
    Public Shared Function Delete(ByVal doc As DocumentMasterModel, ByVal currentUserID As String,
                             ByVal _Business_type As BusinessType,
                             Optional ByVal Re_Open As Boolean = False) As SaveDocumentResult
        Using cn = GetConnection(60)
            ' GetConnection can yield Nothing, which is reported the same way as an unusable
            ' connection.
            If cn Is Nothing Then
                Return New SaveDocumentResult() With {
                    .Result = False,
                    .Message = "Database connection is not available.",
                    .DocRef = If(doc IsNot Nothing, doc.docRef, String.Empty)
                }
            End If

            Return Delete(cn, doc, currentUserID, _Business_type, Re_Open)
        End Using
    End Function

    ''' <summary>
    ''' Builds the status change for the header table chosen by doc type, plus business-specific
    ''' unlinking for IN/DN/SR/CN. Every supported type then gets the same accounting and SC_TRAN
    ''' reversal appended.
    ''' </summary>
    Private Shared Function BuildHeaderAndAccountingSql(ByVal doc_ref As String, ByVal doc_type As String, ByVal docStatus As String, ByVal supp_ref As String, ByVal reOpen As Boolean, ByVal _Business_type As BusinessType) As String
        Dim sql2 As New StringBuilder(4096)
        ' O marks a re-opened document and D a deleted one. The same letter goes to the header
        ' here and to batch transaction rows in the items batch.
        Dim docStatusNew As String = If(reOpen, "O", "D")

        ' Doc type is matched case-insensitively. Nothing becomes an empty string and falls
        ' through to the Case Else exception.
        Select Case If(doc_type, "").ToUpperInvariant()
            Case "IN", "DN", "SR", "CN"
                sql2.AppendLine("
UPDATE SO_IN_HEADER
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")
                Select Case _Business_type
                    Case BusinessType.Jewellery
                        ' Only when the saved status is P and the type is IN are the jewellery
                        ' pieces on the invoice's detail lines freed, by resetting sold_out and
                        ' clearing sales_invoice.
                        If String.Equals(docStatus, "P", StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(doc_type, "IN", StringComparison.OrdinalIgnoreCase) Then
                            sql2.AppendLine("
UPDATE sc_jewelery_specifications
SET sold_out = 0,
    sales_invoice = ''
WHERE product_no IN (
    SELECT item_code FROM SO_IN_DETAIL WHERE doc_ref = '" & SqlSafe(doc_ref) & "'
);")
                        End If
                    Case BusinessType.Dental_Lab
                        ' Clear the invoice reference on every job order the
                        ' invoice pulled from.
                        sql2.AppendLine("
UPDATE lab_job_order_master
SET inv_doc_ref = NULL
WHERE doc_ref IN (
    SELECT from_doc_ref FROM so_in_detail WHERE doc_ref = '" & SqlSafe(doc_ref) & "'
);")
                    ' Appointments are matched by the invoice reference they hold directly, not
                    ' through detail lines.
                    Case BusinessType.Dental_Cinic
                        sql2.AppendLine("
UPDATE cl_appointment_master
SET inv_doc_ref = NULL
WHERE inv_doc_ref = '" & SqlSafe(doc_ref) & "';")
                End Select
            Case "SO", "DT", "BS", "QU"
                sql2.AppendLine("
UPDATE SO_SO_HEADER
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")

            Case "PO", "PI", "PINV"
                sql2.AppendLine("
UPDATE PO_PO_header
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")
                ' A supplier reference of the form POS-<id> ties the purchase to point-of-sale
                ' cash-out payments. For example POS-815 yields doc_id 815, and those payment
                ' amounts are zeroed. The parsed number is used for pos_pay_trans.doc_id and the
                ' quoted text for card_no.
                If Not String.IsNullOrWhiteSpace(supp_ref) AndAlso
                   supp_ref.StartsWith("POS-", StringComparison.OrdinalIgnoreCase) Then
                    Dim doc_id As String = supp_ref.Substring("POS-".Length)
                    sql2.AppendLine("
UPDATE pos_pay_trans SET amt = 0 WHERE doc_id = " & SqlSafeNumber(doc_id) & ";
UPDATE pos_bill_payment
SET PAYFCAMT = 0, PAYamt = 0, PAYMENTGIVEN = 0
WHERE PAYTYPE = 'Cash Out'
  AND card_no = N'" & SqlSafe(doc_id) & "';")
                End If

            Case "DI", "LT"
                sql2.AppendLine("
UPDATE SC_TRHD
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")

            Case "PR"
                sql2.AppendLine("
UPDATE PO_PR_header
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")

            ' This table's status column is named state.
            Case "MN"
                sql2.AppendLine("
UPDATE mp_register_header
SET modifiy_date = GETDATE(),
    state = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")

            Case "GRN"
                sql2.AppendLine("
UPDATE po_grn_header
SET modifiy_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")
            Case "RV"
                sql2.AppendLine("
UPDATE acc_payment_voucher_header
SET modify_date = GETDATE(),
    status = '" & SqlSafe(docStatusNew) & "'
WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")
            Case Else
                Throw New ApplicationException("Unsupported doc type: " & doc_type)
        End Select

        ' Zeroes every accounting line posted from this document, then sets each header's amt to
        ' the sum of its lines that are still positive. All lines of those headers were just
        ' zeroed, so no row passes amt > 0 and SUM over no rows yields NULL. The document's
        ' SC_TRAN rows are then deleted.
        sql2.AppendLine("
UPDATE acc_trans_master
SET amt = 0
WHERE tran_ref IN (
    SELECT tran_ref FROM acc_tran_header WHERE from_doc_ref = '" & SqlSafe(doc_ref) & "'
);

UPDATE acc_tran_header
SET amt = (
    SELECT SUM(amt)
    FROM acc_trans_master m
    WHERE m.tran_ref = acc_tran_header.tran_ref
      AND m.amt > 0
)
WHERE from_doc_ref = '" & SqlSafe(doc_ref) & "';

DELETE SC_TRAN WHERE doc_ref = '" & SqlSafe(doc_ref) & "';")


        Return sql2.ToString()
    End Function

    ''' <summary>
    ''' Produces one batch with a group of statements per line, using InvCode as the location and
    ''' prd/yr as period and year. Each line's Qty is added back to its barcode's on_hand, and a
    ''' missing on_hand counts as 0. Returns an empty string when there are no items.
    ''' </summary>
    Private Shared Function BuildItemsBatchSql(ByVal doc As DocumentMasterModel,
                                               ByVal prd As String, ByVal yr As String,
                                               ByVal currentUserID As String, ByVal reOpen As Boolean) As String
        If doc?.items Is Nothing OrElse doc.items.Count = 0 Then Return ""

        Dim sb As New System.Text.StringBuilder(8192)
        Dim doc_ref As String = doc.docRef
        Dim doc_type As String = doc.docType
        Dim locn As String = doc.InvCode

        For Each bt As BillTransaction In doc.items
            ' Lines that are Nothing or lack a positive TranId are skipped entirely, with no
            ' procedure call, batch toggle or barcode update.
            If bt Is Nothing OrElse bt.TranId <= 0 Then Continue For
            ' Called for every kept line with the doc type and user, ahead of that line's batch
            ' and barcode statements.
            sb.AppendLine("EXEC Update_SC_STAT " &
                                        "@LOCN_CODE='" & SqlSafe(locn) & "'," &
                                        "@prd='" & SqlSafe(prd) & "'," &
                                        " @year='" & SqlSafe(yr) & "'," &
                                        "@ITEM='" & SqlSafe(bt.ItemCode) & "'," &
                                        "@DOC_TYPE='" & SqlSafe(doc_type) & "'," &
                                        "@USR='" & SqlSafe(currentUserID) & "';")

            ' Only lines with a batch reference touch the batch tables. The status update is keyed
            ' by both tranid and doc_ref, so a row with the same tranid under another document is
            ' left alone.
            If Not String.IsNullOrEmpty(bt.BatchRef) Then
                ' Toggle the batch-trans row, then re-aggregate the batch
                ' on-hand via the stored procedure.
                sb.AppendLine("UPDATE sc_batch_item_trans SET status='" & If(reOpen, "O", "D") & "' WHERE tranid = " & bt.TranId.ToString(CultureInfo.InvariantCulture) & " AND doc_ref = '" & SqlSafe(doc_ref) & "';")
                sb.AppendLine("EXEC dbo.Update_Batch_OnHand @item_code = '" & SqlSafe(bt.ItemCode) & "',@batchRef = '" & SqlSafe(bt.BatchRef) & "',@loc_code  = '" & SqlSafe(locn) & "';")
            End If

            ' Restore the barcode-level stock.
            sb.AppendLine("UPDATE sc_barcode_state SET on_hand = ISNULL(on_hand,0) + " & SqlDec(bt.Qty) & " WHERE item_code = '" & SqlSafe(bt.ItemCode) & "'   AND barcode = '" & SqlSafe(bt.Barcode) & "'   AND loc_code = '" & SqlSafe(locn) & "';")
            ' Runs once per processed line, so an item that appears on several lines is touched
            ' several times.
            sb.AppendLine("UPDATE sc_mast SET modifiy_date = GETDATE() WHERE code = '" & SqlSafe(bt.ItemCode) & "';")

        Next
        Return sb.ToString()
    End Function




#End Region
End Class
