''' <summary>
''' One validator finding: how serious it is, the settings field it concerns and the text shown.
''' </summary>
Public Class DisplayValidationResult
    ''' <summary>
    ''' All three values are fixed at construction.
    ''' </summary>
    Public Sub New(severity As DisplayValidationSeverity, field As String, message As String)
        Me.Severity = severity
        Me.Field = field
        Me.Message = message
    End Sub

    Public ReadOnly Property Severity As DisplayValidationSeverity
    Public ReadOnly Property Field As String
    Public ReadOnly Property Message As String

    Public Overrides Function ToString() As String
        ' For Field "Columns" and Message "too small", this gives the severity name followed by "
        ' - Columns: too small".
        Return Severity.ToString() & " - " & Field & ": " & Message
    End Function
End Class

''' <summary>
''' Thrown for display faults such as a type with no display class, a display used before Start, or
''' a bill total that does not fit.
''' </summary>
Public Class CustomerDisplayException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class DisplayErrorEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Message is the text to show; Exception keeps the underlying cause.
    ''' </summary>
    Public Sub New(message As String, exception As Exception)
        Me.Message = message
        Me.Exception = exception
    End Sub

    Public ReadOnly Property Message As String
    Public ReadOnly Property Exception As Exception
End Class

Public Class DisplayStateChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Carries both ends of a change; SetState never raises it with two equal states.
    ''' </summary>
    Public Sub New(previousState As DisplayConnectionState, state As DisplayConnectionState)
        Me.PreviousState = previousState
        Me.State = state
    End Sub

    Public ReadOnly Property PreviousState As DisplayConnectionState
    Public ReadOnly Property State As DisplayConnectionState
End Class
