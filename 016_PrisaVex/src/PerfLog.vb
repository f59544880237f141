Imports System.IO

Friend Module PerfLog

    Private ReadOnly _lock As New Object()

    ''' <summary>
    ''' يبدء قياس خطوة وينسخلها اسم سكوب + اسم خطوة.
    ''' </summary>
    Public Function StartScope(scopeName As String) As Stopwatch
        Dim sw = Stopwatch.StartNew()
        ' The START line always records 0 ms; the returned stopwatch is already running.
        Mark(scopeName, "START", 0)
        Return sw
    End Function

    ''' <summary>
    ''' يسجّل قياس خطوة واحدة.
    ''' </summary>
    Public Sub Mark(scopeName As String, stepName As String, elapsedMs As Long)
        ' Any failure is swallowed, so logging never throws into the code being measured.
        Try
            Dim baseDir = Path.Combine(Application.StartupPath, "logs")
            Dim logPath = Path.Combine(baseDir, "perf.log")

            If Not Directory.Exists(baseDir) Then
                Directory.CreateDirectory(baseDir)
            End If

            Dim line = $"{Date.Now:yyyy-MM-dd HH:mm:ss.fff} | {scopeName} | {stepName} | {elapsedMs} ms"

            ' This lock only orders writers inside this process.
            SyncLock _lock
                File.AppendAllText(logPath, line & Environment.NewLine)
            End SyncLock
        Catch
            ' أي خطأ لوجو نتجاهله
        End Try
    End Sub

End Module
