' Starts and stops Windows services on background threads that poll the service status every 250
' ms until it reaches the wanted state or the timeout passes. Outcomes are reported only through
' GreenTechEvent messages and never returned to the caller. A keep-alive timer repeatedly calls
' the start routine for FendaVexService. The timer, its lock and a running flag are shared module
' state, so enabling and disabling the keep-alive both go through the lock. StopBatch and
' StartBatch launch one independent thread per service, so the four services change state at the
' same time in no fixed order.
Imports System.Diagnostics
Imports System.ServiceProcess

Public Module ServiceOps
    Private _zatcaKeepAliveTimer As Threading.Timer
    Private ReadOnly _zatcaKeepAliveLock As New Object()
    ''' <summary>
    ''' Holds 1 while a timer tick is inside its callback, so an overlapping tick returns at once
    ''' instead of making a second start request.
    ''' </summary>
    Private _zatcaKeepAliveRunning As Integer = 0

    ''' <summary>
    ''' Returns as soon as the thread is started, so a caller cannot tell whether the service
    ''' stopped. With the default 15000 ms and 250 ms sleeps, the thread checks the status about 60
    ''' times before giving up.
    ''' </summary>
    Public Sub StopServiceInBackground(serviceName As String, Optional timeoutMs As Integer = 15000)
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Using sc As New ServiceController(serviceName)
                        sc.Refresh()
                        If sc.Status = ServiceControllerStatus.Stopped Then
                            GreenTechEventViewer.GreenTechEvent.Message(serviceName & " already stopped")
                            Return
                        End If

                        GreenTechEventViewer.GreenTechEvent.Message("Stopping " & serviceName & "...")
                        ' If a stop is already pending, Stop is not called again and the loop
                        ' below only waits for it to finish.
                        If sc.Status <> ServiceControllerStatus.StopPending Then sc.Stop()

                        Dim sw = Stopwatch.StartNew()
                        Do
                            sc.Refresh()
                            If sc.Status = ServiceControllerStatus.Stopped Then
                                GreenTechEventViewer.GreenTechEvent.Message(serviceName & " stopped")
                                Exit Do
                            ElseIf sw.ElapsedMilliseconds >= timeoutMs Then
                                ' A timeout only ends the wait and leaves the service in whatever
                                ' state it has reached.
                                GreenTechEventViewer.GreenTechEvent.Message("Timeout stopping " & serviceName, System.Diagnostics.EventLogEntryType.Warning)
                                Exit Do
                            End If
                            Threading.Thread.Sleep(250)
                        Loop
                    End Using
                Catch ex As Exception
                    GreenTechEventViewer.GreenTechEvent.Message("StopServiceInBackground: " & ex.Message, System.Diagnostics.EventLogEntryType.Error)
                End Try
            End Sub)
        ' As a background thread it does not keep the process alive, so a wait still running at
        ' exit is cut short.
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Mirrors StopServiceInBackground, with Running as the target state and StartPending as the
    ''' state in which no new request is sent.
    ''' </summary>
    Public Sub StartServiceInBackground(serviceName As String, Optional timeoutMs As Integer = 15000)
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Using sc As New ServiceController(serviceName)
                        sc.Refresh()
                        If sc.Status = ServiceControllerStatus.Running Then
                            GreenTechEventViewer.GreenTechEvent.Message(serviceName & " already running")
                            Return
                        End If

                        GreenTechEventViewer.GreenTechEvent.Message("Starting " & serviceName & "...")
                        If sc.Status <> ServiceControllerStatus.StartPending Then sc.Start()

                        Dim sw = Stopwatch.StartNew()
                        Do
                            sc.Refresh()
                            If sc.Status = ServiceControllerStatus.Running Then
                                GreenTechEventViewer.GreenTechEvent.Message(serviceName & " started")
                                Exit Do
                            ElseIf sw.ElapsedMilliseconds >= timeoutMs Then
                                GreenTechEventViewer.GreenTechEvent.Message("Timeout starting " & serviceName, System.Diagnostics.EventLogEntryType.Warning)
                                Exit Do
                            End If
                            Threading.Thread.Sleep(250)
                        Loop
                    End Using
                Catch ex As Exception
                    GreenTechEventViewer.GreenTechEvent.Message("StartServiceInBackground: " & ex.Message, System.Diagnostics.EventLogEntryType.Error)
                End Try
            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Because of the lock and the Nothing check, a second call while a timer exists does nothing,
    ''' even if it passes a different interval. The service is started once immediately, and the
    ''' timer then fires after each period. The first delay and the period are both raised to at
    ''' least 5000 ms, so an intervalMs of 1000 becomes 5000.
    ''' </summary>
    Public Sub StartZatcaServiceKeepAliveBackground(Optional intervalMs As Integer = 150000)
        SyncLock _zatcaKeepAliveLock
            If _zatcaKeepAliveTimer IsNot Nothing Then Exit Sub
            StartServiceInBackground("FendaVexService")
            _zatcaKeepAliveTimer = New Threading.Timer(Sub(state)
                                                           ' Exchange writes 1 and returns the previous value,
                                                           ' so only a tick that found 0 goes on.
                                                           If Threading.Interlocked.Exchange(_zatcaKeepAliveRunning, 1) = 1 Then Exit Sub
                                                           Try
                                                               StartServiceInBackground("FendaVexService")
                                                           Catch ex As Exception
                                                               GreenTechEventViewer.GreenTechEvent.Message("StartZatcaServiceKeepAliveBackground: " & ex.Message, System.Diagnostics.EventLogEntryType.Error)
                                                           Finally
                                                               Threading.Interlocked.Exchange(_zatcaKeepAliveRunning, 0)
                                                           End Try
                                                       End Sub, Nothing, Math.Max(5000, intervalMs), Math.Max(5000, intervalMs))
        End SyncLock
    End Sub

    Public Sub StopZatcaServiceKeepAliveBackground()
        SyncLock _zatcaKeepAliveLock
            If _zatcaKeepAliveTimer Is Nothing Then Exit Sub
            Try
                ' Errors from Dispose are ignored so the field is always cleared and a later start
                ' can create a new timer.
                _zatcaKeepAliveTimer.Dispose()
            Catch
            End Try
            _zatcaKeepAliveTimer = Nothing
            Threading.Interlocked.Exchange(_zatcaKeepAliveRunning, 0)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each stop runs on its own thread, so this returns before any of the four services has
    ''' stopped.
    ''' </summary>
    Sub StopBatch()
        StopServiceInBackground("GreenTechService")
        StopServiceInBackground("GreenTechKitechPrinterServer")
        StopServiceInBackground("GreenTechPrintingService")
        StopServiceInBackground("FendaVexService")
    End Sub

    Sub StartBatch()
        StartServiceInBackground("GreenTechService")
        StartServiceInBackground("GreenTechKitechPrinterServer")
        StartServiceInBackground("GreenTechPrintingService")
        StartServiceInBackground("FendaVexService")
    End Sub
End Module
