Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.Win32

Namespace MaxBackup.Core
''' <summary>
''' Provides service and registry based discovery for SQL Server instances along with helper SQL discovery APIs.
''' </summary>
Public Class SqlServerDiscoveryService
    ''' <summary>
    ''' Lists one value per database-engine instance: the value name is the instance name, and
    ''' the value data is its instance ID.
    ''' </summary>
    Private Const InstancesBaseKey As String = "SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL"
    ''' <summary>
    ''' Ends in a backslash so an instance ID followed by "\Setup" can be appended directly.
    ''' </summary>
    Private Const InstanceBaseKey As String = "SOFTWARE\Microsoft\Microsoft SQL Server\"

    Private ReadOnly machineName As String
    Private cachedInstances As DataTable

    Public Sub New()
        ' Read once here, so every instance name built later uses the machine name as it was
        ' at construction.
        machineName = Environment.MachineName
    End Sub

    ''' <summary>
    ''' Retrieves the cached collection of SQL Server services discovered on the machine.
    ''' </summary>
    Public Function GetInstances() As DataTable
        ' The cache is filled once and never refreshed. Callers get a copy, so changes they
        ' make cannot alter the cached table.
        If cachedInstances IsNot Nothing Then
            Return cachedInstances.Copy()
        End If

        Dim discovered As New DataTable("SqlInstances")
        discovered.Columns.Add("ServiceName", GetType(String))
        discovered.Columns.Add("InstanceName", GetType(String))
        discovered.Columns.Add("DisplayName", GetType(String))

        Dim services As ServiceController() = ServiceController.GetServices()
        Dim hasDefaultEngine As Boolean = Array.Exists(services, Function(s) String.Equals(s.ServiceName, "MSSQLSERVER", StringComparison.OrdinalIgnoreCase))
        For Each service As ServiceController In services
            If IsRelevantService(service.ServiceName) Then
                Dim instanceName As String = ServiceToInstance(service.ServiceName)
                Dim display As String = ServiceToDisplay(service.ServiceName)
                ' SQLSERVERAGENT and SQLBROWSER have no "$", so they map to the bare machine
                ' name just like MSSQLSERVER; that name is only listed when MSSQLSERVER exists.
                ' One row is kept per instance name, and an engine service takes over a row
                ' added earlier by another service.
                If Not hasDefaultEngine AndAlso String.Equals(instanceName, machineName, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                Dim row As DataRow = FindInstanceRow(discovered, instanceName)
                If row Is Nothing Then
                    discovered.Rows.Add(service.ServiceName, instanceName, display)
                ElseIf display = "SQL Server" Then
                    row("ServiceName") = service.ServiceName
                    row("DisplayName") = display
                End If
            End If
        Next

        ' Runs after deduplication, so it can only remove agent rows that survived it.
        FilterSql2008ExpressAgent(discovered)
        discovered.DefaultView.Sort = "InstanceName ASC"
        cachedInstances = discovered
        Return cachedInstances.Copy()
    End Function

    ''' <summary>
    ''' Returns a view over the cached SQL services discovered on the current machine.
    ''' </summary>
    Public Function GetInstanceView() As DataView
        Dim table As DataTable = GetInstances()
        Dim view As New DataView(table)
        ' The sort is set on this view so the ordering does not depend on the copied table's
        ' default view.
        view.Sort = "InstanceName ASC"
        Return view
    End Function

    ''' <summary>
    ''' Enumerates the databases present on the provided SQL Server connection while filtering system databases.
    ''' </summary>
    Public Function GetDatabases(connectionInfo As SqlConnectionInfo) As List(Of String)
        If connectionInfo Is Nothing Then
            Throw New ArgumentNullException(NameOf(connectionInfo))
        End If

        Dim discovered As New List(Of String)()
        ' Connects to master, which exists on every instance, so no user database has to be
        ' known in advance.
        Using connection As New SqlConnection(connectionInfo.ToConnectionString("master"))
            connection.Open()
            ' Excludes system and Reporting Services databases. The result is ordered by name
            ' and is empty when only those databases exist.
            Using command As New SqlCommand("SELECT name" & vbLf &
                                             "FROM sys.databases" & vbLf &
                                             "WHERE name NOT IN ('master','tempdb','model','msdb','ReportServer','ReportServerTempDB')" & vbLf &
                                             "ORDER BY name;", connection)
                command.CommandTimeout = 15
                Using reader As SqlDataReader = command.ExecuteReader()
                    While reader.Read()
                        discovered.Add(reader.GetString(0))
                    End While
                End Using
            End Using
        End Using
        Return discovered
    End Function

    ''' <summary>
    ''' Attempts to resolve the default backup path for the supplied connection.
    ''' </summary>
    Public Function GetDefaultBackupPath(connectionInfo As SqlConnectionInfo) As String
        If connectionInfo Is Nothing OrElse String.IsNullOrWhiteSpace(connectionInfo.DatabaseName) Then
            Return Nothing
        End If

        ' The database name is quoted because it is spliced into the query text. physical_name
        ' is a path on the server's machine, which may not be this one.
        Dim query As String = "SELECT TOP 1 physical_name FROM " & BackupFileNameUtility.QuoteSqlIdentifier(connectionInfo.DatabaseName) & ".[sys].[database_files];"
        Using connection As New SqlConnection(connectionInfo.ToConnectionString(connectionInfo.DatabaseName))
            connection.Open()
            Using command As New SqlCommand(query, connection)
                command.CommandTimeout = 15
                ' A missing row or a NULL value converts to an empty string, so both cases
                ' return Nothing.
                Dim path As String = Convert.ToString(command.ExecuteScalar())
                If String.IsNullOrWhiteSpace(path) Then
                    Return Nothing
                End If

                Dim parent As String = path
                ' The first match wins and case is ignored. For example,
                ' "D:\SQL\MSSQL\DATA\Sales.mdf" gives "D:\SQL\MSSQL\Backup". Without a DATA
                ' folder, "E:\Files\Sales.mdf" gives "E:\Files\Backup".
                Dim index As Integer = parent.IndexOf("\DATA\", StringComparison.OrdinalIgnoreCase)
                If index >= 0 Then
                    parent = parent.Substring(0, index)
                Else
                    parent = System.IO.Path.GetDirectoryName(parent)
                End If

                Return System.IO.Path.Combine(parent, "Backup")
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Finds the provided table's entry for the specified instance name.
    ''' </summary>
    ''' <param name="table">The table to inspect.</param>
    ''' <param name="instanceName">The instance name to search for.</param>
    ''' <returns>The instance's row if it is already present; otherwise, Nothing.</returns>
    Private Function FindInstanceRow(table As DataTable, instanceName As String) As DataRow
        For Each row As DataRow In table.Rows
            If String.Equals(Convert.ToString(row("InstanceName")), instanceName, StringComparison.OrdinalIgnoreCase) Then
                Return row
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Determines if a service name represents a relevant SQL Server service.
    ''' </summary>
    ''' <param name="serviceName">The service name to evaluate.</param>
    ''' <returns>True if relevant; otherwise, false.</returns>
    Private Shared Function IsRelevantService(serviceName As String) As Boolean
        ' A null name becomes empty and matches nothing. Names are upper-cased so the
        ' comparisons ignore case.
        Dim normalized As String = (If(serviceName, String.Empty)).ToUpperInvariant()
        Return ((normalized = "MSSQLSERVER" OrElse normalized.StartsWith("MSSQL$") OrElse normalized = "SQLSERVERAGENT" OrElse normalized.StartsWith("SQLAGENT$")) OrElse normalized = "SQLBROWSER")
    End Function

    ''' <summary>
    ''' Converts a service name to a friendly display name.
    ''' </summary>
    ''' <param name="serviceName">The service name.</param>
    ''' <returns>The display name.</returns>
    Private Shared Function ServiceToDisplay(serviceName As String) As String
        Dim normalized As String = (If(serviceName, String.Empty)).ToUpperInvariant()
        If normalized = "SQLSERVERAGENT" OrElse normalized.StartsWith("SQLAGENT$") Then
            Return "SQL Agent"
        End If

        If normalized = "SQLBROWSER" Then
            Return "SQL Browser"
        End If

        Return "SQL Server"
    End Function

    ''' <summary>
    ''' Converts a service name to its canonical SQL instance identifier.
    ''' </summary>
    ''' <param name="serviceName">The service name.</param>
    ''' <returns>The instance identifier.</returns>
    Private Function ServiceToInstance(serviceName As String) As String
        ' For example, "MSSQL$SQLEXPRESS" on PC1 gives "PC1\SQLEXPRESS". Only the text between
        ' the first and second "$" is used.
        If serviceName.Contains("$") Then
            Return machineName & "\" & serviceName.Split("$"c)(1)
        Else
            Return machineName
        End If
    End Function

    ''' <summary>
    ''' Removes SQL Server 2008 Express Agent services which are handled by the SQL Server service.
    ''' </summary>
    ''' <param name="table">The table to update.</param>
    Private Sub FilterSql2008ExpressAgent(table As DataTable)
        ' Any registry error stops the filtering and keeps the table with whatever removals
        ' have already happened.
        Try
            Using reg As RegistryKey = Registry.LocalMachine.OpenSubKey(InstancesBaseKey)
                If reg Is Nothing Then
                    Return
                End If

                For Each instanceName As String In reg.GetValueNames()
                    Dim instanceId As Object = reg.GetValue(instanceName)
                    If instanceId Is Nothing Then
                        Continue For
                    End If

                    Using instanceKey As RegistryKey = Registry.LocalMachine.OpenSubKey(InstanceBaseKey & instanceId.ToString() & "\Setup")
                        If instanceKey Is Nothing Then
                            Continue For
                        End If

                        ' Missing values convert to empty strings, which match neither test,
                        ' so that instance is left alone.
                        Dim edition As String = Convert.ToString(instanceKey.GetValue("Edition"))
                        Dim version As String = Convert.ToString(instanceKey.GetValue("Version"))
                        ' Any version starting with "10." counts, together with an edition
                        ' starting with "Express" in any case.
                        If version.StartsWith("10.") AndAlso edition.StartsWith("Express", StringComparison.InvariantCultureIgnoreCase) Then
                            ' Registry value names are instance names, so this builds names
                            ' such as "SQLAgent$SQLEXPRESS". Matching ignores case.
                            RemoveService(table, "SQLAgent$" & instanceName)
                        End If
                    End Using
                Next
            End Using
        Catch
            ' ignore registry failures
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a service entry from the table.
    ''' </summary>
    ''' <param name="table">The table to update.</param>
    ''' <param name="serviceName">The service to remove.</param>
    Private Shared Sub RemoveService(table As DataTable, serviceName As String)
        ' Walks backwards so RemoveAt does not shift rows that have not been visited yet.
        ' Every matching row is removed.
        For i As Integer = table.Rows.Count - 1 To 0 Step -1
            If String.Equals(Convert.ToString(table.Rows(i)("ServiceName")), serviceName, StringComparison.OrdinalIgnoreCase) Then
                table.Rows.RemoveAt(i)
            End If
        Next
    End Sub
End Class
End Namespace
