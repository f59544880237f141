' Data contracts describe a payload package manifest and each file it lists, with serialized
' member names set by DataMember. A separate plain class carries the result of extracting a
' package.
Imports System.Runtime.Serialization

<DataContract>
Public Class PayloadPackageManifest

    <DataMember(Name:="schemaVersion")>
    Public Property SchemaVersion As Integer

    <DataMember(Name:="packageVersion")>
    Public Property PackageVersion As String

    <DataMember(Name:="createdAtUtc")>
    Public Property CreatedAtUtc As String

    ''' <summary>
    ''' Data contract deserialization runs no constructor, so Files stays Nothing when the member is
    ''' absent.
    ''' </summary>
    <DataMember(Name:="files")>
    Public Property Files As List(Of PayloadPackageFile)

End Class

<DataContract>
Public Class PayloadPackageFile

    <DataMember(Name:="source")>
    Public Property Source As String

    <DataMember(Name:="target")>
    Public Property Target As String

    <DataMember(Name:="type")>
    Public Property FileType As String

    <DataMember(Name:="required")>
    Public Property Required As Boolean

    <DataMember(Name:="size")>
    Public Property Size As Long

    <DataMember(Name:="sha256")>
    Public Property Sha256 As String

    <DataMember(Name:="installTarget")>
    Public Property InstallTarget As String

End Class

Public Class PayloadPackageExtractResult

    Public Property ApplicationPath As String
    Public Property ExtractedCount As Integer
    ''' <summary>
    ''' Starts as an empty list, so warnings can be added without a null check.
    ''' </summary>
    Public Property Warnings As New List(Of String)

End Class
