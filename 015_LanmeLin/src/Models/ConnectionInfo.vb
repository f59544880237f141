' Holds the settings for one SQL Server connection and turns them into a connection string and a
' display label.
Imports System.Data.SqlClient

Namespace Models
    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserId As String = ""
        Public Property Password As String = ""
        Public Property IntegratedSecurity As Boolean = False
        Public Property DisplayName As String = ""
        Public Property SourceName As String = ""
        Public Property CompanyName As String = ""

        Public Function ToConnectionString() As String
            ' Connections time out after 15 seconds and run without multiple active result sets.
            Dim builder As New SqlConnectionStringBuilder With {
                .DataSource = ServerName,
                .InitialCatalog = DatabaseName,
                .IntegratedSecurity = IntegratedSecurity,
                .MultipleActiveResultSets = False,
                .ConnectTimeout = 15
            }

            ' With integrated security the credentials are left out entirely. Otherwise they are
            ' set even when empty.
            If Not IntegratedSecurity Then
                builder.UserID = UserId
                builder.Password = Password
            End If

            Return builder.ConnectionString
        End Function

        Public Overrides Function ToString() As String
            ' The label falls back from DisplayName to company plus server and database, then to
            ' "srv / db" for ServerName "srv" and DatabaseName "db".
            If Not String.IsNullOrWhiteSpace(DisplayName) Then Return DisplayName
            If Not String.IsNullOrWhiteSpace(CompanyName) Then Return CompanyName & " - " & ServerName & " / " & DatabaseName
            Return ServerName & " / " & DatabaseName
        End Function
    End Class
End Namespace
