' Data contract for one entry in a manifest's scripts list. DataMember names and Order set its
' JSON keys and their write order.
Imports System.Runtime.Serialization

<DataContract>
Public Class UpgradePackageScript
    <DataMember(Name:="order", Order:=1)>
    Public Property Order As Integer

    <DataMember(Name:="type", Order:=2)>
    Public Property ScriptType As String

    <DataMember(Name:="name", Order:=3)>
    Public Property Name As String

    <DataMember(Name:="path", Order:=4)>
    Public Property Path As String

    <DataMember(Name:="checksumSha256", Order:=5)>
    Public Property ChecksumSha256 As String
End Class
