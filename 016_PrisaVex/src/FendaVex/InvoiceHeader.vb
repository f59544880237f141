Option Strict On
Imports PrisaVex
Imports System.Xml.Serialization

Namespace Global.FendaVex
''' <summary>
''' Compatibility shape for KSA invoice headers displayed on the device queue screen.
''' </summary>
Public Class InvoiceHeader
    Public Property DocRef As String
    Public Property DocType As String
    Public Property BranchCode As String
    Public Property ZatcaStatus As String
End Class
End Namespace
