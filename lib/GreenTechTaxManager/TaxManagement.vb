Imports GreenTechConnections

''' <summary>
''' The tax set-up of one connection: creating it points TaxDataLoader at that database.
''' </summary>
Public Class TaxManagement
    Public Sub New(connection As GreenTechConnection)
        TaxDataLoader.ConnectionDetails = connection
    End Sub
End Class
