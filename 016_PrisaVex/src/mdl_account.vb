' Returns the stored balance of one account from acc_master. It either reuses a command the caller
' passes in, overwriting that command's text and parameters, or opens and closes its own
' connection. A missing row, a NULL balance, a connection that cannot be opened and any error all
' return 0.
Imports System.Data.SqlClient

Module mdl_account

    Public Function Get_Account_Balance(ByVal acc_ref As String, Optional ByVal cmd As SqlCommand = Nothing) As Decimal
        Try
            Dim result As Decimal = 0D

            Dim target_cmd As SqlCommand = cmd
            Dim new_conn As SqlConnection = Nothing
            Dim reader As SqlDataReader = Nothing

            Dim sql As String =
                "SELECT ISNULL(balance,0) " &
                "FROM acc_master " &
                "WHERE acc_ref = @acc_ref;"

            ' With no command given, a fresh connection is opened and must be closed below; a
            ' caller's command keeps its own connection open.
            If target_cmd Is Nothing Then
                new_conn = GetConnection(60)
                If new_conn Is Nothing OrElse new_conn.State <> ConnectionState.Open Then
                    Return 0D
                End If
                target_cmd = New SqlCommand(sql, new_conn)
            Else
                target_cmd.CommandText = sql
                target_cmd.Parameters.Clear()
            End If

            target_cmd.CommandType = CommandType.Text
            target_cmd.CommandTimeout = 0
            target_cmd.Parameters.Add("@acc_ref", SqlDbType.NVarChar, 50).Value = acc_ref

            reader = target_cmd.ExecuteReader(CommandBehavior.SingleResult)

            ' No matching acc_ref leaves result at 0; ISNULL already turns a NULL balance into 0.
            If reader.Read() Then
                result = Convert.ToDecimal(reader(0))
            End If

            reader.Close()

            If cmd Is Nothing Then
                new_conn.Close()
                new_conn.Dispose()
            End If

            Return result

        Catch ex As Exception
            ' The error is shown to the user, and 0 is returned, so a caller cannot tell a failure
            ' apart from a zero balance.
            MsgBox("Get_Account_Balance failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0D
        End Try
    End Function

End Module
