' Data contract for a package manifest. The DataMember names fix the JSON key spelling, and Order
' fixes the order SaveManifest writes them.
Imports System.Runtime.Serialization

<DataContract>
Public Class UpgradePackageManifest
    <DataMember(Name:="packageVersion", Order:=1)>
    Public Property PackageVersion As String

    <DataMember(Name:="packageType", Order:=2)>
    Public Property PackageType As String

    <DataMember(Name:="createdAt", Order:=3)>
    Public Property CreatedAt As String

    <DataMember(Name:="sourceDatabase", Order:=4)>
    Public Property SourceDatabase As String

    <DataMember(Name:="executionOrder", Order:=5)>
    Public Property ExecutionOrder As List(Of String)

    <DataMember(Name:="scripts", Order:=6)>
    Public Property Scripts As List(Of UpgradePackageScript)
End Class
