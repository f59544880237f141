Imports System.IO
Imports System.Text

''' <summary>
''' Appends the updater's errors to C:\Temp\MaxUpdater\Logs\updater-errors-yyyyMMdd.log.
''' </summary>
Public NotInheritable Class UpdaterErrorLogger
    Private Shared ReadOnly SyncRoot As New Object()
    Private Shared _currentLogFilePath As String

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The file the last entry went to, or an empty string before any entry.
    ''' </summary>
    Public Shared ReadOnly Property CurrentLogFilePath As String
        Get
            Return If(_currentLogFilePath, String.Empty)
        End Get
    End Property

    Public Shared Sub LogException(source As String, ex As Exception, details As String)
        Dim lines As New StringBuilder()
        lines.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & source)
        If Not String.IsNullOrWhiteSpace(details) Then lines.AppendLine(details)
        If ex IsNot Nothing Then lines.AppendLine(ex.ToString())
        Try
            SyncLock SyncRoot
                File.AppendAllText(EnsureCurrentLogFile(), lines.ToString(), Encoding.UTF8)
            End SyncLock
        Catch
            ' The log is the last resort; a failure to write it is not reported anywhere else.
        End Try
    End Sub

    ''' <summary>
    ''' The day's log file, created empty if it is not there yet.
    ''' </summary>
    Public Shared Function EnsureCurrentLogFile() As String
        Try
            Dim logDirectory As String = Path.Combine("C:\Temp\MaxUpdater", "Logs")
            Directory.CreateDirectory(logDirectory)
            Dim logFilePath As String = Path.Combine(logDirectory, "updater-errors-" & DateTime.Now.ToString("yyyyMMdd") & ".log")
            If Not File.Exists(logFilePath) Then File.WriteAllText(logFilePath, String.Empty, Encoding.UTF8)
            _currentLogFilePath = logFilePath
        Catch
        End Try
        Return CurrentLogFilePath
    End Function
End Class
