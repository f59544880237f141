' One reading of a ZATCA status: the overall kind, per-stage status strings, the raw JSON, the
' source zip path, and separate warning and error message lists.
Imports System
Imports System.Collections.Generic
Imports PrisaVex.NewPOSScreen.CashMainModern.Zatca
Namespace NewPOSScreen.CashMainModern.Zatca
    Public Class ZatcaStatusSnapshot
        ''' <summary>
        ''' Starts as Waiting, so a freshly created snapshot reads as not yet reported.
        ''' </summary>
        Public Property StatusKind As ZatcaStatusKind = ZatcaStatusKind.Waiting
        Public Property DocRef As String = ""
        Public Property ValidationStatus As String = ""
        Public Property ReportingStatus As String = ""
        Public Property ClearanceStatus As String = ""
        Public Property SigningTime As String = ""
        Public Property RawJson As String = ""
        Public Property SourceZipPath As String = ""
        Public Property Message As String = ""
        ''' <summary>
        ''' Both message lists start empty, never Nothing, so consumers can iterate them without
        ''' null checks.
        ''' </summary>
        Public Property WarningMessages As New List(Of String)
        Public Property ErrorMessages As New List(Of String)

        ''' <summary>
        ''' Factory for the waiting state. A Nothing message becomes an empty string, so Message
        ''' stays non-null.
        ''' </summary>
        Public Shared Function Waiting(message As String) As ZatcaStatusSnapshot
            Return New ZatcaStatusSnapshot With {.StatusKind = ZatcaStatusKind.Waiting, .Message = If(message, "")}
        End Function
    End Class
End Namespace
