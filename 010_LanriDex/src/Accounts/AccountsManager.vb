Imports System.Data.SqlClient

Namespace Accounts
    ''' <summary>
    ''' Ledger accounts that customers, POS counters and payment methods own in acc_master.
    ''' </summary>
    Public NotInheritable Class AccountsManager
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Makes sure acc_master holds the account and returns its acc_ref. A blank or "0" accRef
        ''' takes the branch's next ACC code (LanriDex.Auto_Generate); an accRef already in acc_master
        ''' is returned as it is; otherwise the row is inserted with the name, parent and currency
        ''' given. Runs on the caller's command, so it commits or rolls back with the caller's
        ''' transaction. Returns "" when the account could not be made.
        ''' </summary>
        Public Shared Function GenerateNewAccount(cmd As SqlCommand, accRef As String, accName As String, parentAccRef As String, branchCode As String, currencyCode As String) As String
            If cmd Is Nothing Then Return String.Empty
            Try
                Dim ref As String = If(accRef, String.Empty).Trim()
                If ref = String.Empty OrElse ref = "0" Then ref = If(Auto_Generate(cmd, "ACC", branchCode), String.Empty).Trim()
                If ref = String.Empty Then Return String.Empty

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "IF NOT EXISTS (SELECT 1 FROM acc_master WHERE acc_ref = @acc_ref) " &
                                  "INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code) VALUES (@acc_ref, @acc_name, @parent_acc_ref, @curr_code);"
                cmd.Parameters.AddWithValue("@acc_ref", ref)
                cmd.Parameters.AddWithValue("@acc_name", If(accName, String.Empty))
                cmd.Parameters.AddWithValue("@parent_acc_ref", If(parentAccRef, String.Empty))
                cmd.Parameters.AddWithValue("@curr_code", If(currencyCode, String.Empty))
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                Return ref
            Catch ex As Exception
                GreenTechEventViewer.GreenTechEvent.Message("GenerateNewAccount failed: " & ex.Message, EventLogEntryType.Error, GetType(AccountsManager).FullName)
                Return String.Empty
            End Try
        End Function
    End Class
End Namespace
