' Creates SQL Server connections from one stored connection string, supplied directly or built
' from server, database and login parts. The built string uses SQL authentication with MARS off
' and a 15-second connect timeout, and every call returns a new connection that is already open.
Imports System.Data.SqlClient

Public Class ConnectionFactory
    Private ReadOnly _connectionString As String

    Public Sub New(connectionString As String)
        If String.IsNullOrWhiteSpace(connectionString) Then Throw New ArgumentException("Connection string is required.", NameOf(connectionString))
        _connectionString = connectionString
    End Sub

    Public Shared Function FromParts(serverName As String, databaseName As String, userId As String, password As String) As ConnectionFactory
        Dim builder As New SqlConnectionStringBuilder With {
            .DataSource = serverName,
            .InitialCatalog = databaseName,
            .UserID = userId,
            .Password = password,
            .IntegratedSecurity = False,
            .MultipleActiveResultSets = False,
            .ConnectTimeout = 15
        }
        Return New ConnectionFactory(builder.ConnectionString)
    End Function

    ''' <summary>
    ''' The caller owns the returned connection and must dispose it. If Open throws, the exception
    ''' reaches the caller and no connection is returned.
    ''' </summary>
    Public Function CreateOpenConnection() As SqlConnection
        Dim cn As New SqlConnection(_connectionString)
        cn.Open()
        Return cn
    End Function
End Class
