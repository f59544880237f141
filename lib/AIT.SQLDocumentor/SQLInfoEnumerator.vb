Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Sql

Namespace AIT.SQLDocumentor
    ''' <summary>
    ''' Finds the SQL Server instances that answer the SQL Server Browser broadcast on the local
    ''' network.
    ''' </summary>
    Public Class SQLInfoEnumerator

        ''' <summary>
        ''' Instance names as a client connects to them: "HOST" or "HOST\INSTANCE".
        ''' </summary>
        Public Function EnumerateSQLServers() As String()
            Dim servers As New List(Of String)()
            Dim sources As DataTable = SqlDataSourceEnumerator.Instance.GetDataSources()
            For Each row As DataRow In sources.Rows
                Dim serverName As String = Convert.ToString(row("ServerName"))
                Dim instanceName As String = Convert.ToString(row("InstanceName"))
                servers.Add(If(String.IsNullOrEmpty(instanceName), serverName, serverName & "\" & instanceName))
            Next
            Return servers.ToArray()
        End Function

    End Class
End Namespace
