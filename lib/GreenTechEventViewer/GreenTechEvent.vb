Imports System.Reflection

''' <summary>
''' Writes the programs' diagnostic messages to the Windows event log (Application log), under the
''' name of the running program. It is called from error handlers, so it never throws.
''' </summary>
Public NotInheritable Class GreenTechEvent
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The source may be a text, a Type or a MethodBase naming where the message comes from; it is
    ''' put in front of the text.
    ''' </summary>
    Public Shared Sub Message(text As String, Optional entryType As EventLogEntryType = EventLogEntryType.Information, Optional source As Object = Nothing)
        Dim where As String = SourceText(source)
        Dim body As String = If(String.IsNullOrEmpty(where), text, where & ": " & text)
        Try
            EventLog.WriteEntry(LogSourceName(), body, entryType)
        Catch ex As Exception
            Trace.WriteLine(entryType.ToString() & " " & body & " (event log: " & ex.Message & ")")
        End Try
    End Sub

    Friend Shared Function LogSourceName() As String
        Dim entry As Assembly = Assembly.GetEntryAssembly()
        Return If(entry Is Nothing, "GreenTech", entry.GetName().Name)
    End Function

    Private Shared Function SourceText(source As Object) As String
        If source Is Nothing Then Return String.Empty
        If TypeOf source Is MethodBase Then
            Dim method As MethodBase = DirectCast(source, MethodBase)
            Return If(method.DeclaringType Is Nothing, method.Name, method.DeclaringType.FullName & "." & method.Name)
        End If
        If TypeOf source Is Type Then Return DirectCast(source, Type).FullName
        Return source.ToString()
    End Function
End Class
