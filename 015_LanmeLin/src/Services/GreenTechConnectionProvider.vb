Imports System.Data.SqlClient
Imports GreenTechConnections
Imports LanmeLin.Models

Namespace Services
''' <summary>
''' The SQL Server connections saved by the main program's setup (GreenTechConnections registry
''' profiles), as ConnectionInfo for this program, and the one the user works with.
''' </summary>
Public Class GreenTechConnectionProvider

    ''' <summary>
    ''' The connection last selected; TestConnection falls back to the first saved one.
    ''' </summary>
    Public ReadOnly Property CurrentConnection As ConnectionInfo

    ''' <summary>
    ''' The selected connection in the form the GreenTech libraries (tax loading) take.
    ''' </summary>
    Public ReadOnly Property SelectedConnectionDetails As GreenTechConnection

    Public Function TryLoadSavedConnections(ByRef connections As List(Of ConnectionInfo), ByRef message As String) As Boolean
        Try
            connections = MyRegistryConnection.Get_All_Connections(Nothing).
                Where(Function(c) Not String.IsNullOrWhiteSpace(c.Server_Name)).
                Select(AddressOf ToConnectionInfo).ToList()
            If connections.Count = 0 Then
                message = "No saved SQL Server connection was found in GreenTechConnections."
                Return False
            End If
            Return True
        Catch ex As Exception
            message = "Saved connections could not be read: " & ex.Message
            Return False
        End Try
    End Function

    Public Function TryLoadSavedConnection(ByRef connection As ConnectionInfo, ByRef message As String) As Boolean
        Dim connections As List(Of ConnectionInfo) = Nothing
        If Not TryLoadSavedConnections(connections, message) Then Return False
        connection = connections(0)
        Return True
    End Function

    Public Sub SelectConnection(connection As ConnectionInfo)
        _CurrentConnection = connection
        _SelectedConnectionDetails = If(connection Is Nothing, Nothing, New GreenTechConnection With {
            .Connection_Name = connection.DisplayName,
            .Server_Name = connection.ServerName,
            .Database_Name = connection.DatabaseName,
            .User = connection.UserId,
            .Password = connection.Password
        })
    End Sub

    ''' <summary>
    ''' Opens and closes the current connection (the first saved one when none is selected); a
    ''' failure comes back as the SqlException.
    ''' </summary>
    Public Sub TestConnection()
        If _CurrentConnection Is Nothing Then
            Dim connection As ConnectionInfo = Nothing
            If Not TryLoadSavedConnection(connection, "") Then Return
            SelectConnection(connection)
        End If

        Using sql As New SqlConnection(_CurrentConnection.ToConnectionString())
            sql.Open()
        End Using
    End Sub

    Private Shared Function ToConnectionInfo(saved As GreenTechConnection) As ConnectionInfo
        Return New ConnectionInfo With {
            .ServerName = saved.Server_Name,
            .DatabaseName = saved.Database_Name,
            .UserId = saved.User,
            .Password = saved.Password,
            .DisplayName = saved.Connection_Name,
            .SourceName = "GreenTechConnections"
        }
    End Function
End Class
End Namespace
