Namespace DeviceInfo
    ''' <summary>
    ''' The SQL Server instances of this machine for the server pickers (column InstanceName),
    ''' found by MaxBackup.Core.SqlServerDiscoveryService.
    ''' </summary>
    Public Class SQLServiceList
        Private ReadOnly discovery As New MaxBackup.Core.SqlServerDiscoveryService()

        Public Function Instances() As DataView
            Return discovery.GetInstanceView()
        End Function
    End Class
End Namespace
