Imports System.Data.SqlClient
Imports GreenTechConnections
Imports GreenTechEventViewer

''' <summary>
''' Opens SQL Server connections for one saved connection profile, and names this machine for the
''' programs that register it.
''' </summary>
Public Class DatabaseManager
    Implements IDisposable

    Private ReadOnly _connection As GreenTechConnection

    Public Sub New(connection As GreenTechConnection)
        _connection = If(connection, New GreenTechConnection())
    End Sub

    ''' <summary>
    ''' This computer's name.
    ''' </summary>
    Public ReadOnly Property DeviceID As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    ''' <summary>
    ''' The device joined with the profile it works on, e.g. "POS1|srv|db|RETA".
    ''' </summary>
    Public ReadOnly Property MachineID As String
        Get
            Return String.Format("{0}|{1}|{2}|{3}", DeviceID, _connection.Server_Name, _connection.Database_Name, _connection.License_Type)
        End Get
    End Property

    Friend Function BuildConnectionString(connectTimeout As Integer, maxPoolSize As Integer, minPoolSize As Integer) As String
        Dim builder As New SqlConnectionStringBuilder With {
            .DataSource = If(_connection.Server_Name, ""),
            .InitialCatalog = If(_connection.Database_Name, ""),
            .UserID = If(_connection.User, ""),
            .Password = If(_connection.Password, ""),
            .ConnectTimeout = connectTimeout,
            .MaxPoolSize = maxPoolSize,
            .MinPoolSize = minPoolSize
        }
        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' A new open connection that the caller disposes, or Nothing (the reason goes to the event
    ''' log) when the server cannot be reached.
    ''' </summary>
    Public Function GetConnection(Optional connectTimeout As Integer = 60, Optional maxPoolSize As Integer = 100, Optional minPoolSize As Integer = 0) As SqlConnection
        Dim conn As SqlConnection = Nothing
        Try
            conn = New SqlConnection(BuildConnectionString(connectTimeout, maxPoolSize, minPoolSize))
            conn.Open()
            Return conn
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Dispose()
            GreenTechEvent.Message("GetConnection: " & ex.Message, EventLogEntryType.Error, GetType(DatabaseManager))
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Callers hold the manager in Using; it keeps no connection open, so there is nothing to free.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
