' Each entry is a local timestamp, a level tag and the message, with the exception's full ToString
' appended for errors. The entry is written to Trace first, outside the Try, and then appended to
' a log file under the common application data folder. A shared lock serializes the file writes
' within the process. Any failure while writing the file is swallowed, so callers never receive an
' exception from logging.
Imports System.IO

''' <summary>
''' The backup log: one line per entry in %ProgramData%\SolviLor\MaxBackup\backup.log, also
''' written to Trace. A log that cannot be written never stops a backup.
''' </summary>
Public NotInheritable Class BackupLogger
    Private Shared ReadOnly SyncRoot As New Object()

    Public Shared ReadOnly Property LogFilePath As String =
        Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SolviLor", "MaxBackup", "backup.log")

    Private Sub New()
    End Sub

    Public Shared Sub Info(message As String)
        Write("INFO", message, Nothing)
    End Sub

    Public Shared Sub Warning(message As String)
        Write("WARN", message, Nothing)
    End Sub

    Public Shared Sub [Error](message As String, ex As Exception)
        Write("ERROR", message, ex)
    End Sub

    Private Shared Sub Write(level As String, message As String, ex As Exception)
        Dim line = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & level & "] " & message &
            If(ex Is Nothing, String.Empty, ": " & ex.ToString())
        Trace.WriteLine(line)
        Try
            SyncLock SyncRoot
                ' The folder is created on each write, so a log folder deleted while the process
                ' runs is made again.
                Directory.CreateDirectory(Path.GetDirectoryName(LogFilePath))
                File.AppendAllText(LogFilePath, line & Environment.NewLine)
            End SyncLock
        Catch
        End Try
    End Sub
End Class
