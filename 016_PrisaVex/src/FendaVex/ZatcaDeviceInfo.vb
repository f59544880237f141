' Holds a device's identity, organization and address details as plain settable properties, plus a
' ToString that gives list and combo displays a readable label.
Option Strict On
Imports PrisaVex
Namespace Global.FendaVex

''' <summary>
''' Compatibility shape for KSA device information used by settings/device screens.
''' </summary>
Public NotInheritable Class ZatcaDeviceInfo
    Public Property DeviceId As String
    Public Property VatNumber As String
    Public Property RegistryNumber As String
    Public Property OrganizationName As String
    Public Property OrganizationUnitName As String
    Public Property EgsSerialNumber As String
    Public Property City As String
    Public Property CitySub As String
    Public Property Street As String
    Public Property BuildingNumber As String
    Public Property Zip As String
    Public Property RegisteredAddress As String
    Public Property Name As String
    Public Property exportPath As String

    ''' <summary>
    ''' Prefers Name, then DeviceId, and skips blank or whitespace-only values. If both are blank,
    ''' it falls back to Object.ToString, which yields the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Not String.IsNullOrWhiteSpace(Name) Then Return Name
        If Not String.IsNullOrWhiteSpace(DeviceId) Then Return DeviceId
        Return MyBase.ToString()
    End Function

End Class
End Namespace
