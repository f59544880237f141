Option Strict On
Imports PrisaVex
Namespace Global.FendaVex

''' <summary>
''' The signed document and the tax portal's answer, as the device service stores them in JSON
''' (zatcaSignedDocument / the log files) and the log screens read them back.
''' </summary>
Public Class InvoiceResponse
    Public Property docRef As String
    Public Property hash As String
    Public Property signing_time As String
    Public Property qr_value As String
    Public Property xml As String
    Public Property response As PortalResponse
End Class

Public Class PortalResponse
    Public Property reportingStatus As String
    Public Property clearanceStatus As String
    Public Property validationResults As ValidationResults
End Class

Public Class ValidationResults
    Public Property status As String
    Public Property warningMessages As List(Of ValidationMessage)
    Public Property errorMessages As List(Of ValidationMessage)
End Class

Public Class ValidationMessage
    Public Property type As String
    Public Property code As String
    Public Property category As String
    Public Property message As String
    Public Property status As String
End Class
End Namespace
