' Holds printer options for the customer display, serialized as a data contract in fixed member
' order, with defaults from the property initializers and EnsureDefaults.
Imports System.Runtime.Serialization

<DataContract()>
Public Class GenericPrinterDisplaySettings
    <DataMember(Order:=1)>
    Public Property UseDefaultPrinter As Boolean = True

    <DataMember(Order:=2)>
    Public Property PrinterName As String = ""

    <DataMember(Order:=3)>
    Public Property EncodingName As String = "windows-1256"

    ''' <summary>
    ''' VB strings have no escape sequences, so the default is these four characters exactly as
    ''' written.
    ''' </summary>
    <DataMember(Order:=4)>
    Public Property LineSeparator As String = "\r\n"

    <DataMember(Order:=5)>
    Public Property DocumentName As String = "Customer Display Test"

    <DataMember(Order:=6)>
    Public Property AppendFormFeed As Boolean = False

    ''' <summary>
    ''' Data contract deserialization skips initializers, so this restores defaults. PrinterName
    ''' only needs to be non-null because an empty name is allowed.
    ''' </summary>
    Public Sub EnsureDefaults()
        If PrinterName Is Nothing Then
            PrinterName = ""
        End If

        If String.IsNullOrWhiteSpace(EncodingName) Then
            EncodingName = "windows-1256"
        End If

        If String.IsNullOrWhiteSpace(LineSeparator) Then
            LineSeparator = "\r\n"
        End If

        If String.IsNullOrWhiteSpace(DocumentName) Then
            DocumentName = "Customer Display Test"
        End If
    End Sub
End Class
