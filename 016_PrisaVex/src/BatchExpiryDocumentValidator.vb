Imports System.Collections.Generic
Imports System.Data.SqlClient

Namespace Global.LanriDex

    ''' <summary>
    ''' Outcome of BatchExpiryDocumentValidator.ValidateTransactions: Success, or the message of the
    ''' first line that failed.
    ''' </summary>
    Public Class BatchExpiryValidationResult
        Public Property Success As Boolean = True
        Public Property Message As String = ""
    End Class

    ''' <summary>
    ''' Checks the batch lines of a document before it is saved, while the system parameter
    ''' BlockExpiryBatchItemValidation is "Yes": a line with a batch reference must carry an expiry
    ''' and a production date, the expiry may not come before the production date and, when the
    ''' database is checked, the batch must exist for the item with those same dates.
    ''' </summary>
    Public NotInheritable Class BatchExpiryDocumentValidator
        Private Sub New()
        End Sub

        Public Shared Function IsValidationBlockerEnabled() As Boolean
            Dim value As String = ValueParse.ToStr(LanriDex.get_system_parameter_value("BlockExpiryBatchItemValidation"), "").Trim()
            Return value.Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse value.Equals("True", StringComparison.OrdinalIgnoreCase) OrElse value = "1"
        End Function

        ''' <summary>
        ''' Lines without a batch reference or with no quantity are skipped. checkDatabase reads
        ''' sc_batch_item_trans on the given connection and transaction.
        ''' </summary>
        Public Shared Function ValidateTransactions(items As IEnumerable(Of BillTransaction), checkDatabase As Boolean,
                                                    con As SqlConnection, trn As SqlTransaction) As BatchExpiryValidationResult
            If items Is Nothing OrElse Not IsValidationBlockerEnabled() Then Return New BatchExpiryValidationResult()
            Return ValidateLines(items, If(checkDatabase AndAlso con IsNot Nothing, Function(item) LoadBatchDates(item, con, trn), Nothing))
        End Function

        ''' <summary>
        ''' The line rules; batchDates, when given, returns the stored expiry and production dates
        ''' of the line's batch, or Nothing when the batch is unknown for the item.
        ''' </summary>
        Private Shared Function ValidateLines(items As IEnumerable(Of BillTransaction),
                                             batchDates As Func(Of BillTransaction, Tuple(Of Date?, Date?))) As BatchExpiryValidationResult
            For Each item In items
                If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.BatchRef) OrElse item.Qty = 0D Then Continue For
                Dim label As String = "Item " & ValueParse.ToStr(item.ItemCode, "") & " batch " & item.BatchRef.Trim()

                If Not item.expDate.HasValue OrElse Not item.proDate.HasValue Then
                    Return Failed(label & " requires expiry date and production date.")
                End If
                If item.expDate.Value.Date < item.proDate.Value.Date Then
                    Return Failed(label & " has expiry date before production date.")
                End If

                If batchDates IsNot Nothing Then
                    Dim stored = batchDates(item)
                    If stored Is Nothing Then Return Failed(label & " is not in stock batches.")
                    If Not stored.Item1.HasValue OrElse Not stored.Item2.HasValue _
                       OrElse stored.Item1.Value.Date <> item.expDate.Value.Date OrElse stored.Item2.Value.Date <> item.proDate.Value.Date Then
                        Return Failed(label & " dates differ from the stock batch dates.")
                    End If
                End If
            Next
            Return New BatchExpiryValidationResult()
        End Function

        Private Shared Function Failed(message As String) As BatchExpiryValidationResult
            Return New BatchExpiryValidationResult With {.Success = False, .Message = message}
        End Function

        Private Shared Function LoadBatchDates(item As BillTransaction, con As SqlConnection, trn As SqlTransaction) As Tuple(Of Date?, Date?)
            Using cmd As New SqlCommand("SELECT TOP 1 expire_date, product_date FROM sc_batch_item_trans " &
                                        "WHERE item_code = @item_code AND batch_ref = @batch_ref ORDER BY expire_date DESC", con, trn)
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(item.ItemCode, "")
                cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = item.BatchRef.Trim()
                Using dr = cmd.ExecuteReader()
                    If Not dr.Read() Then Return Nothing
                    Return Tuple.Create(ValueParse.ToDate(dr("expire_date")), ValueParse.ToDate(dr("product_date")))
                End Using
            End Using
        End Function
    End Class

End Namespace
