' Appends timestamped lines to a UTF-8 log file, creating its folder first, and takes one lock
' around both writes and disposal so several threads can share an instance.
Imports System.IO
Imports System.Text

Public NotInheritable Class CliTextLogger
    Implements IDisposable

    Private ReadOnly syncRoot As New Object()
    Private ReadOnly writer As StreamWriter

    Public ReadOnly Property FilePath As String

    Public Sub New(filePath As String)
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("filePath is required.", NameOf(filePath))
        End If

        Dim fullPath = System.IO.Path.GetFullPath(filePath)
        Dim directoryPath = System.IO.Path.GetDirectoryName(fullPath)
        If Not String.IsNullOrWhiteSpace(directoryPath) Then
            Directory.CreateDirectory(directoryPath)
        End If

        Me.FilePath = fullPath
        ' Append mode keeps earlier log content, and AutoFlush writes each line through to the
        ' file at once.
        Me.writer = New StreamWriter(fullPath, True, Encoding.UTF8) With {.AutoFlush = True}
    End Sub

    Public Sub WriteLine(message As String)
        ' The stamp uses local time, and a null message becomes an empty string, so the line still
        ' carries the bracketed stamp.
        Dim line = String.Format("[{0}] {1}", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), If(message, String.Empty))
        SyncLock Me.syncRoot
            Me.writer.WriteLine(line)
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock Me.syncRoot
            If Me.writer IsNot Nothing Then
                Me.writer.Dispose()
            End If
        End SyncLock
    End Sub

End Class
