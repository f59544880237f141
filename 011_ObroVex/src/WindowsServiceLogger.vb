' Appends timestamped, leveled lines to service.log under the common application data folder and
' mirrors each message to the Windows event log. Messages pass through the redactor before either
' write, and the level text selects the event entry type.
Imports System.IO
Imports MaxPlusZatca.Security
Friend NotInheritable Class WindowsServiceLogger

    Private ReadOnly _logFile As String

    Public Sub New()
        Dim OutputDirectory = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "SolviLor", "ObroVex")
        If Not Directory.Exists(OutputDirectory) Then Directory.CreateDirectory(OutputDirectory)
        _logFile = Path.Combine(OutputDirectory, "service.log")
    End Sub

    Public Sub Info(message As String)
        Write("INFO", message)
    End Sub

    Public Sub Warning(message As String)
        Write("WARN", message)
    End Sub

    Public Sub [Error](ex As Exception, message As String)
        ' A null exception adds only a trailing space to the message.
        Write("ERROR", message & " " & If(ex Is Nothing, "", ex.GetType().Name & ": " & ex.Message))
    End Sub

    Private Sub Write(level As String, message As String)
        Dim S As String = ZatcaRedactor.Redact(message, 4000)
        Dim line = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & level & "] " & S
        ' Serializes appends from concurrent callers on this instance so lines do not interleave.
        SyncLock _logFile
            File.AppendAllText(_logFile, line & System.Environment.NewLine)
        End SyncLock
        ' Event log failures are swallowed, so the file line stands; file append failures still
        ' propagate.
        Try
            GreenTechEventViewer.GreenTechEvent.Message(S, ToEntryType(level), "ObroVex")
        Catch
        End Try
    End Sub

    Private Shared Function ToEntryType(level As String) As System.Diagnostics.EventLogEntryType
        ' Null becomes empty. The match is trimmed and case-insensitive, so "warning" maps to
        ' Warning and unknown levels to Information.
        Select Case If(level, "").Trim().ToUpperInvariant()
            Case "ERROR" : Return EventLogEntryType.Error
            Case "WARN", "WARNING" : Return EventLogEntryType.Warning
            Case Else : Return EventLogEntryType.Information
        End Select
    End Function

End Class
