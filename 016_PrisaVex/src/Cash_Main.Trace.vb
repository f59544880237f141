Imports System.IO

Partial Class Cash_Main

    ''' <summary>
    ''' Appends one line to the day's POS trace file (see PosStartupTraceFilePath): time, thread,
    ''' process name, stage and details. Tracing is best effort, so every failure is swallowed.
    ''' </summary>
    Private Shared Sub TracePosStartup(processName As String, stage As String, Optional details As String = Nothing)
        Try
            Dim filePath As String = PosStartupTraceFilePath()
            Directory.CreateDirectory(Path.GetDirectoryName(filePath))
            Dim detailText As String = If(String.IsNullOrWhiteSpace(details), "", " | " & CleanTraceText(details))
            Dim message As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") &
                                    " | T" & Threading.Thread.CurrentThread.ManagedThreadId.ToString() &
                                    " | Cash_Main." & CleanTraceText(processName) &
                                    " | " & CleanTraceText(stage) & detailText
            SyncLock posStartupTraceLock
                File.AppendAllText(filePath, message & Environment.NewLine, System.Text.Encoding.UTF8)
            End SyncLock
        Catch
        End Try
    End Sub

End Class
