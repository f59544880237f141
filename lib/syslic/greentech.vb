' Stand-in for the licence library, which asks the maker's licence server (not reachable here).
' It always refuses: the device is not licensed, registration fails and no days remain. No
' setting, date or key changes that.
Imports GreenTechConnections

Public Class greentech
    Private ReadOnly _connection As GreenTechConnection
    Private ReadOnly _licenseType As String

    Public Sub New(connection As GreenTechConnection, licenseType As String)
        _connection = If(connection, New GreenTechConnection())
        _licenseType = licenseType
    End Sub

    Public Function Is_Licened_DeviceAsync(licenseRef As String) As Task(Of Boolean)
        Return Task.FromResult(False)
    End Function

    Public Function Register_New() As Task(Of Boolean)
        Return Task.FromResult(False)
    End Function

    Public Function Remaining_Day() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' This device's identity for the registration pages: machine, server, database and licence
    ''' type. It grants nothing.
    ''' </summary>
    Public Function Generate_IDAsync() As Task(Of String)
        Return Task.FromResult(String.Join("|", Environment.MachineName, _connection.Server_Name, _connection.Database_Name, _licenseType))
    End Function
End Class
