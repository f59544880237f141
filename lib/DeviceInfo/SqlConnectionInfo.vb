' Holds SQL Server connection settings and turns them into a SqlClient connection string, choosing
' Windows authentication whenever no user name is given.
Imports System.Data.SqlClient

Namespace MaxBackup.Core
Public Class SqlConnectionInfo
    Public Property ServerName As String
    Public Property DatabaseName As String
    Public Property UserId As String
    Public Property Password As String
    Public Property IntegratedSecurity As Boolean
    Public Property ConnectTimeoutSeconds As Integer = 15

    Public Function ToConnectionString() As String
        Return ToConnectionString(DatabaseName)
    End Function

    ''' <summary>
    ''' Builds the string for any catalog; the parameterless overload passes DatabaseName, and a
    ''' blank catalog falls back to master.
    ''' </summary>
    Public Function ToConnectionString(initialCatalog As String) As String
        Dim builder As New SqlConnectionStringBuilder()

        builder.DataSource = If(ServerName, String.Empty).Trim()
        builder.InitialCatalog = If(String.IsNullOrWhiteSpace(initialCatalog), "master", initialCatalog.Trim())
        ' Clamped to at least one second, so 0 or a negative value becomes 1.
        builder.ConnectTimeout = Math.Max(1, ConnectTimeoutSeconds)
        builder.MultipleActiveResultSets = True

        ' A blank UserId forces integrated security even when the flag is False; a Nothing
        ' password becomes an empty string.
        If IntegratedSecurity OrElse String.IsNullOrWhiteSpace(UserId) Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = UserId
            builder.Password = If(Password, String.Empty)
        End If

        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' IntegratedSecurity is derived from whether userId is blank, matching the rule in
    ''' ToConnectionString.
    ''' </summary>
    Public Shared Function FromValues(serverName As String, databaseName As String, userId As String, password As String) As SqlConnectionInfo
        Return New SqlConnectionInfo() With {
            .ServerName = serverName,
            .DatabaseName = databaseName,
            .UserId = userId,
            .Password = password,
            .IntegratedSecurity = String.IsNullOrWhiteSpace(userId)
        }
    End Function
End Class
End Namespace
