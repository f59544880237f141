''' <summary>
''' Records the most recent frame in memory instead of talking to hardware. Connect and disconnect
''' do nothing, each send replaces the stored lines, and clearing empties them. LastLines exposes a
''' read-only view of that list.
''' </summary>
Public Class NullCustomerDisplay
    Inherits CustomerDisplayBase

    Private ReadOnly _lastLines As List(Of String)

    Public Sub New()
        _lastLines = New List(Of String)()
    End Sub

    Public ReadOnly Property LastLines As IList(Of String)
        Get
            Return _lastLines.AsReadOnly()
        End Get
    End Property

    Protected Overrides Sub ConnectCore()
    End Sub

    Protected Overrides Sub DisconnectCore()
    End Sub

    Protected Overrides Sub ClearCore()
        _lastLines.Clear()
    End Sub

    Protected Overrides Sub SendLinesCore(lines As IList(Of String))
        _lastLines.Clear()
        _lastLines.AddRange(lines)
    End Sub

End Class
