' Accumulates error and warning messages, ignoring blank or null ones; IsValid depends only on the
' error count, so warnings never make a result invalid.
Namespace Validation
    Public Class ValidationResult
        Public Property Errors As New List(Of String)()
        Public Property Warnings As New List(Of String)()

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Errors.Count = 0
            End Get
        End Property

        Public Sub AddError(message As String)
            If Not String.IsNullOrWhiteSpace(message) Then Errors.Add(message)
        End Sub

        Public Sub AddWarning(message As String)
            If Not String.IsNullOrWhiteSpace(message) Then Warnings.Add(message)
        End Sub
    End Class
End Namespace
