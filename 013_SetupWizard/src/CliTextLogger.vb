' Appends timestamped text lines to a UTF-8 log file, creating its folder first if needed. Each
' instance keeps one open writer, and a shared lock keeps WriteLine and Dispose calls from
' different threads apart. Callers must dispose the logger to release the file.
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

        ' A relative path resolves against the current directory, so FilePath always holds an
        ' absolute path.
        Dim fullPath As String = Path.GetFullPath(filePath)
        Dim directoryPath As String = Path.GetDirectoryName(fullPath)
        If Not String.IsNullOrWhiteSpace(directoryPath) Then
            Directory.CreateDirectory(directoryPath)
        End If

        Me.FilePath = fullPath
        Me.writer = New StreamWriter(fullPath, append:=True, encoding:=Encoding.UTF8)
        ' AutoFlush pushes each line to the file at once.
        Me.writer.AutoFlush = True
    End Sub

    Public Sub WriteLine(message As String)
        ' A null message still logs, for example "[2024-01-05 09:30:00] " with nothing after it.
        Dim line As String = String.Format("[{0}] {1}", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), If(message, String.Empty))
        SyncLock syncRoot
            writer.WriteLine(line)
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock syncRoot
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End SyncLock
    End Sub
End Class
