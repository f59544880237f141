' Times the steps of one named function with a Stopwatch that starts at construction. Each Mark
' reports the time since the previous Mark and since the start, Finish reports the total and stops
' the clock, and Error reports an exception. Each message goes to the event-log helper, prefixed
' with the function name, and to WriteFileLine with a level tag.
Imports System.Diagnostics

Friend NotInheritable Class StepTimer
    Private ReadOnly _fn As String
    Private ReadOnly _sw As Stopwatch
    ''' <summary>
    ''' Elapsed milliseconds at the last Mark. It starts at 0, so the first delta measures from
    ''' construction.
    ''' </summary>
    Private _lastMs As Long
    Private ReadOnly _logFile As String
    Private Shared ReadOnly _fileLock As New Object()

    Public Sub New(ByVal functionName As String,
                   Optional ByVal logFolder As String = Nothing,
                   Optional ByVal logFileName As String = Nothing)

        _fn = functionName
        _sw = Stopwatch.StartNew()
        _lastMs = 0

    End Sub

    ''' <summary>
    ''' With Marks at 120 ms and 450 ms, the second logs "+330 ms | total 450 ms" and returns 330.
    ''' </summary>
    Public Function Mark(ByVal stepName As String, Optional ByVal extra As String = Nothing) As Long
        Dim nowMs As Long = _sw.ElapsedMilliseconds
        Dim deltaMs As Long = nowMs - _lastMs
        _lastMs = nowMs
        Dim msg = If(String.IsNullOrEmpty(extra),
                     $"{stepName} | +{deltaMs} ms | total {nowMs} ms",
                     $"{stepName} | +{deltaMs} ms | total {nowMs} ms | {extra}")
        Info(msg)
        Return deltaMs
    End Function

    Public Sub Finish(Optional ByVal extra As String = Nothing)
        Dim nowMs As Long = _sw.ElapsedMilliseconds
        Dim msg = If(String.IsNullOrEmpty(extra),
                     $"DONE | total {nowMs} ms",
                     $"DONE | total {nowMs} ms | {extra}")
        Info(msg)
        Try : _sw.Stop() : Catch : End Try
    End Sub

    Public Sub [Error](ByVal ex As Exception)
        ' Wrapped in Try so that a failure in the event-log helper never reaches the caller.
        ' GetCurrentMethod().DeclaringType names StepTimer as the source.
        Try : GreenTechEventViewer.GreenTechEvent.Message(_fn & " " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName) : Catch : End Try
        Try
        Catch
        End Try
        WriteFileLine("ERROR", ex.ToString())
    End Sub

    Private Sub Info(ByVal message As String)
        Try : GreenTechEventViewer.GreenTechEvent.Message(_fn & " " & message, EventLogEntryType.Information, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName) : Catch : End Try
        Try
        Catch
        End Try
        WriteFileLine("INFO", message)
    End Sub

    Private Sub WriteFileLine(ByVal level As String, ByVal message As String)

        Try

        Catch

        End Try

    End Sub

End Class
