' Passes stock movements of expiry-tracked items to stored procedures, using a SqlCommand the
' caller supplies and which must already be enlisted in a transaction. Each method clears the
' command's parameters, switches it to a stored procedure call, binds the item, batch, date,
' document, quantity, location and status values, and executes it. Update_Expiry_Sold_Item also
' requires an open connection, prints every bound parameter to the console, and reports failures
' to the event log with a False result. Update_Expiry_Item lets exceptions reach the caller. The
' command's text, type, timeout and parameters are overwritten on each call, and commit or
' rollback stays with the caller.
Imports System.Data.SqlClient
Imports System.Text
Imports GreenTechEventViewer

Public Class cls_expiry_item

    ' PURPOSE : UPDATE EXPIRY ITEM QTY
    Public Function Update_Expiry_Sold_Item(cmd As SqlCommand,
        item_code As String,
        barcode As String,
        expire_date As Date?,
        batch_ref As String,
        doc_ref As String,
        tranid As Integer,
        doc_type As String,
        expire_qty As Decimal,
        location_code As String,
        status As String,
        production_date As Date?) As Boolean
        ' Guard: command and connection/transaction must be valid
        If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then
            ' Returns False without touching the command when the command is missing, has no
            ' connection, or its connection is not Open, so the caller can decide whether to
            ' abandon its transaction.
            Return False
        End If

        ' A transaction is required, so this update commits or rolls back together with the
        ' caller's other statements on the same command.
        If cmd.Transaction Is Nothing Then
            Return False
        End If

        Try
            ' Removes parameters left over from earlier use of the shared command; otherwise the
            ' names added below would appear twice in the call.
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "sp_Update_Expiry_Sold_Item"
            ' In SqlClient a timeout of zero means no limit, so a slow procedure blocks until it
            ' finishes.
            cmd.CommandTimeout = 0 ' prevent premature timeouts

            cmd.Parameters.Add("@item_code", System.Data.SqlDbType.VarChar, 50).Value = item_code
            cmd.Parameters.Add("@barcode", System.Data.SqlDbType.VarChar, 50).Value = barcode
            ' A missing date becomes DBNull so the procedure receives SQL NULL; the Object cast
            ' gives both branches of If a common type.
            Dim exp_date = If(expire_date.HasValue, CType(expire_date.Value, Object), DBNull.Value)
            cmd.Parameters.Add("@expire_date", SqlDbType.Date).Value = exp_date
            cmd.Parameters.Add("@production_date", SqlDbType.Date).Value = If(production_date.HasValue, CType(production_date.Value, Object), DBNull.Value)
            ' A blank or whitespace-only batch ref, such as "  ", is sent as NULL rather than as
            ' text.
            cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 20).Value = If(String.IsNullOrWhiteSpace(batch_ref), DBNull.Value, CType(batch_ref, Object))
            cmd.Parameters.Add("@doc_ref", System.Data.SqlDbType.VarChar, 50).Value = doc_ref
            cmd.Parameters.Add("@tranid", System.Data.SqlDbType.Int).Value = tranid
            cmd.Parameters.Add("@doc_type", System.Data.SqlDbType.VarChar, 10).Value = doc_type
            cmd.Parameters.Add("@qty", System.Data.SqlDbType.Decimal).Value = expire_qty
            cmd.Parameters.Add("@loc_code", System.Data.SqlDbType.VarChar, 20).Value = location_code
            cmd.Parameters.Add("@status", System.Data.SqlDbType.VarChar, 10).Value = status

            Dim sb As New StringBuilder()
            sb.AppendLine("sp_Update_Expiry_Sold_Item parameters:")
            ' Builds one line per bound parameter and prints NULL for Nothing or DBNull, so a
            ' blank batch_ref shows as "@batch_ref = NULL".
            For Each p As System.Data.SqlClient.SqlParameter In cmd.Parameters
                sb.AppendLine(p.ParameterName & " = " & If(p.Value Is Nothing OrElse p.Value Is DBNull.Value, "NULL", p.Value.ToString))
            Next
            Console.WriteLine(sb.ToString())

            cmd.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            ' The error is logged rather than rethrown, so the False result is the caller's only
            ' signal and the open transaction is left for the caller to roll back.
            GreenTechEvent.Message("Update_Expiry_Sold_Item: " & ex.Message, EventLogEntryType.Error, Nothing)
            Return False
        End Try
    End Function

    ' PURPOSE : UPDATE EXPIRY ITEM QTY
    Public Function Update_Expiry_Item(cmd As SqlCommand,
                                       item_code As String,
                                       barcode As String,
                                       expire_date As Date?,
                                       batch_ref As String,
                                       doc_ref As String,
                                       tranid As Integer,
                                       doc_type As String,
                                       expire_qty As Double,
                                       location_code As String,
                                       status As String,
                                       production_date As Date?) As Boolean

        ' Returns False when the command, its connection or its transaction is missing; any other
        ' problem surfaces as an exception from the steps below.
        If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Transaction Is Nothing Then Return False

        Try
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "sp_Update_Expiry_Item"
            cmd.CommandTimeout = 0 ' prevent premature timeouts

            cmd.Parameters.Add("@item_code", SqlDbType.VarChar).Value = item_code
            cmd.Parameters.Add("@barcode", SqlDbType.VarChar).Value = barcode
            ' IsDate receives the boxed nullable and is true only when a value is present, so an
            ' empty expire_date is sent as NULL.
            Dim exp_date = If(IsDate(expire_date), CType(expire_date.Value, Object), DBNull.Value)
            cmd.Parameters.Add("@expire_date", SqlDbType.Date).Value = exp_date
            Dim prod_date = If(production_date.HasValue, CType(production_date.Value, Object), DBNull.Value)
            cmd.Parameters.Add("@production_date", SqlDbType.Date).Value = prod_date
            cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar).Value = If(String.IsNullOrWhiteSpace(batch_ref), DBNull.Value, CType(batch_ref, Object))
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = doc_ref
            cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = tranid
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar).Value = doc_type
            ' CDec converts the Double quantity for the Decimal parameter; a Double outside
            ' Decimal's range raises an OverflowException, which the rethrow below passes on.
            cmd.Parameters.Add("@qty", SqlDbType.Decimal).Value = CDec(expire_qty)
            cmd.Parameters.Add("@loc_code", SqlDbType.VarChar).Value = location_code
            cmd.Parameters.Add("@status", SqlDbType.VarChar).Value = status

            cmd.ExecuteNonQuery()

            Return True
        Catch
            ' Rethrows the original exception and its stack trace unchanged, so the caller decides
            ' whether to roll back.
            Throw
        End Try

    End Function

End Class
