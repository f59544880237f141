' Records user actions as rows in sys_user_log through three User_Log overloads that differ only
' in what they are given: nothing, an open SqlConnection, or a SqlCommand whose connection is
' open. The overload without a connection gets one from GetConnection and passes it to the
' SqlConnection overload, while the SqlCommand overload runs the same insert on the caller's
' command. Every overload returns silently when no open connection is available and sends any
' exception to LogError, so logging never throws back into the calling operation. A User_Logs
' member identifies the action, and its integer value becomes log_id.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports GreenTechEventViewer
Imports LanriDex.SolviLorDatabaseManagers
Imports LanriDex.SolviLorGlblClass

Namespace SolviLorSecurity
    Public NotInheritable Class UserTracking
        ''' <summary>
        ''' A CommandTimeout of 0 makes SqlCommand wait with no time limit, so a blocked insert
        ''' holds the caller's thread until the server answers.
        ''' </summary>
        Private Const CmdTimeoutSeconds As Integer = 0 ' infinite

        Private Sub New()
        End Sub


        ''' <summary>
        ''' Convenience wrapper so callers can log without creating a connection/command.
        ''' </summary>
        Public Shared Sub User_Log(LogId As User_Logs, Description As String,
                                userId As String, userName As String, posId As String, version As String)
            Try
                ' The Using block disposes the connection once the insert finishes or fails; the
                ' SqlConnection overload never closes it, so ownership stays here.
                Using cn As SqlConnection = GetConnection(60)
                    If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return
                    User_Log(cn, LogId, Description, userId, userName, posId, version)
                End Using
            Catch ex As Exception
                ' This only catches failures from GetConnection or disposal, because errors inside
                ' the insert are already caught and logged by the overload being called.
                LogError(NameOf(User_Log) & "(GetConnection)", ex, Description)
            End Try
        End Sub

        ''' <summary>
        ''' Writes to sys_user_log using the provided connection (does NOT open/close it).
        ''' Use this when you already have an open connection (e.g. in a DAL).
        ''' </summary>
        Public Shared Sub User_Log(cn As SqlConnection, LogId As User_Logs, Description As String,
                                userId As String, userName As String, posId As String, version As String)
            Try
                ' The caller keeps ownership of cn: a missing or closed connection skips the log
                ' entry rather than being opened here.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return

                Dim resolvedVersion As String = version
                ' A blank or whitespace version falls back to the running application's
                ' ProductVersion, or to an empty string if reading that throws.
                If String.IsNullOrWhiteSpace(resolvedVersion) Then
                    Try
                        resolvedVersion = Application.ProductVersion
                    Catch
                        resolvedVersion = ""
                    End Try
                End If

                Using cmd As New SqlCommand("INSERT INTO sys_user_log (log_id, user_id, user_name, descr, pos_id, version)
VALUES (@log_id, @user_id, @user_name, @descr, @pos_id, @version);", cn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = CmdTimeoutSeconds

                    cmd.Parameters.Add("@log_id", SqlDbType.Int).Value = CInt(LogId)
                    cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = userId
                    cmd.Parameters.Add("@user_name", SqlDbType.NVarChar, 150).Value = userName
                    ' Size -1 declares nvarchar(max), so the parameter does not cut long
                    ' descriptions short, and SafeStr turns Nothing into an empty string.
                    cmd.Parameters.Add("@descr", SqlDbType.NVarChar, -1).Value = SafeStr(Description)
                    cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = posId
                    cmd.Parameters.Add("@version", SqlDbType.VarChar, 50).Value = SafeStr(resolvedVersion)

                    cmd.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                LogError(NameOf(User_Log) & "(SqlConnection)", ex, Description)
            End Try
        End Sub

        ''' <summary>
        ''' Writes to sys_user_log using an existing SqlCommand (does NOT open/close its connection).
        ''' Useful when DAL builds the command and passes it here.
        ''' </summary>
        Public Shared Sub User_Log(cmd As SqlCommand, LogId As User_Logs, Description As String,
                                userId As String, userName As String, posId As String, version As String)
            Try
                If Not (cmd IsNot Nothing AndAlso cmd.Connection IsNot Nothing) Then Return

                ' NOTE: caller decides open/close. If they pass an opened command, we can just use the connection.
                If cmd.Connection.State <> ConnectionState.Open Then Return

                Dim resolvedVersion As String = version
                If String.IsNullOrWhiteSpace(resolvedVersion) Then
                    Try
                        resolvedVersion = Application.ProductVersion
                    Catch
                        resolvedVersion = ""
                    End Try
                End If

                ' The caller's command is reused in place: its parameters and CommandText are
                ' replaced, so after this call it holds the insert and must be reset before any
                ' other use.
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CmdTimeoutSeconds

                cmd.CommandText = "INSERT INTO sys_user_log (log_id, user_id, user_name, descr, pos_id, version)
VALUES (@log_id, @user_id, @user_name, @descr, @pos_id, @version);"

                cmd.Parameters.Add("@log_id", SqlDbType.Int).Value = CInt(LogId)
                cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = userId
                cmd.Parameters.Add("@user_name", SqlDbType.NVarChar, 150).Value = userName
                cmd.Parameters.Add("@descr", SqlDbType.NVarChar, -1).Value = SafeStr(Description)
                cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = posId
                cmd.Parameters.Add("@version", SqlDbType.VarChar, 50).Value = SafeStr(resolvedVersion)

                cmd.ExecuteNonQuery()

            Catch ex As Exception
                LogError(NameOf(User_Log) & "(SqlCommand)", ex, Description)
            End Try
        End Sub

        ''' <summary>
        ''' Converts any value to text and maps Nothing to an empty string, so the description and
        ''' version parameters always receive a value.
        ''' </summary>
        Private Shared Function SafeStr(v As Object) As String
            If v Is Nothing Then Return ""
            Return v.ToString()
        End Function

        Private Shared Sub LogError(fn As String, ex As Exception, Optional extra As String = Nothing)
            Try
                ' Builds, for example, "User_Log(SqlConnection) failed: <exception message>",
                ' followed on a new line by the description when one is given, and writes it as an
                ' Error entry.
                Dim msg As String = fn & " failed: " & ex.Message
                If Not String.IsNullOrWhiteSpace(extra) Then
                    msg &= Environment.NewLine & extra
                End If
                ' The source passed is this class's full name,
                ' LanriDex.SolviLorSecurity.UserTracking.
                GreenTechEvent.Message(msg, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Catch
                ' avoid throwing from logger
            End Try
        End Sub

#Region "Enum"
        ''' <summary>
        ''' Each member's integer value is what lands in log_id, so changing a number changes the
        ''' meaning of rows already stored.
        ''' </summary>
        Enum User_Logs
            Login = 1
            LogOut = 2
            ChangeTransactionsSalesMan = 3
            DeleteGRN = 4
            DeletePO = 5
            DeletePurchaseInvoice = 6
            DeletePurchaseOrder = 7
            DeleteSalesInvoice = 8
            DeleteCashMemo = 9
            DeleteCashMemoReturn = 10
            DeleteSalesReturn = 11
            DeleteSalesOrder = 12
            DeleteSalesQutation = 13
            DeleteSalesDelivery = 14
            DeletePurchaseReturn = 15
            DeleteDamageIssue = 16
            DeleteLocationTransfere = 17
            Cancel_Appointment = 18
            Delete_Receipt_Voucher = 19
            Delete_Payment_Voucher = 20
            Delete_Build_Assemply = 21

            Save_Sales_Quotation = 22
            Save_Sales_Invoice = 23
            Save_Purchase_Order = 24

            Post_Sales_Quotation = 24
            Post_Sales_Invoice = 25
            Post_Purchase_Order = 26

            Save_Proforma_Invoice = 27
            Post_Proforma_Invoice = 28

            Save_GRN = 29
            Post_GRN = 30
            Delete_Account_Double_Entery = 31
        End Enum
        '----------------------------------------------------------------
#End Region
    End Class
End Namespace
