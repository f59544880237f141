' Runs a process-wide timer that periodically refreshes pending medical signature requests. Start
' creates the timer once. Each tick runs Poll, which leaves early when signatures are not
' configured or storage is not installed. Otherwise Poll refreshes each pending record through a
' MedicalSignatureCoordinator. A shared running flag keeps a new tick from starting work while an
' earlier poll is still in progress.
Imports System.Threading

Namespace MedicalSignatures

    Public NotInheritable Class MedicalSignatureBackgroundSynchronizer

        Private Shared ReadOnly SyncRoot As New Object()
        Private Shared workerTimer As System.Threading.Timer
        ''' <summary>
        ''' Set to 1 while a poll is in progress and 0 otherwise. It is changed only through
        ''' Interlocked.
        ''' </summary>
        Private Shared running As Integer

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Calling Start again after the timer exists does nothing. The lock keeps two concurrent
        ''' callers from creating two timers. The first tick comes 20 seconds after Start and later
        ''' ticks follow every 2 minutes.
        ''' </summary>
        Public Shared Sub Start()
            SyncLock SyncRoot
                If workerTimer IsNot Nothing Then
                    Return
                End If

                workerTimer = New System.Threading.Timer(AddressOf Poll, Nothing, TimeSpan.FromSeconds(20), TimeSpan.FromMinutes(2))
            End SyncLock
        End Sub

        ''' <summary>
        ''' The Async Sub returns to the timer at its first Await, so the timer does not wait for
        ''' it. The running flag is therefore what stops overlapping polls.
        ''' </summary>
        Private Shared Async Sub Poll(ByVal state As Object)
            If Interlocked.Exchange(running, 1) = 1 Then
                Return
            End If

            Try
                If Not MedicalSignatureConfiguration.IsConfigured() Then
                    Return
                End If

                Dim repository As New MedicalSignatureRepository()
                If Not repository.IsStorageInstalled() Then
                    Return
                End If

                Dim coordinator As New MedicalSignatureCoordinator(repository)
                For Each pending As MedicalSignatureRequestRecord In repository.GetPending(20)
                    ' Records are refreshed one at a time. A failure on one record is logged and
                    ' the loop moves on to the next.
                    Try
                        Await coordinator.RefreshAsync(pending, CancellationToken.None).ConfigureAwait(False)
                    Catch ex As Exception
                        AppErrorLogger.LogException("MedicalSignatureBackgroundSynchronizer.Refresh", ex, Nothing)
                    End Try
                Next
            Catch ex As Exception
                AppErrorLogger.LogException("MedicalSignatureBackgroundSynchronizer.Poll", ex, Nothing)
            Finally
                ' The flag is reset even after an early Return or an exception, so later ticks can
                ' run again.
                Interlocked.Exchange(running, 0)
            End Try
        End Sub

    End Class

End Namespace
