' Drives ServiceWorker directly with two delegates: one lists a single endpoint with ProfileId 7,
' the other processes it by throwing or by returning queued results. The settings pause an
' endpoint for 600 seconds after 2 failures, with no startup spread. The worker's Clock is
' replaced by a lambda over a local variable, so the test moves time forward without waiting. Each
' RunCycleAsync call is awaited before the next, so the worker's failure count and pause state
' carry over from one cycle to the next.
Imports MaxPlusZatca.Core

<Collection("service log")>
Public Class ServiceWorkerTests

    Private Shared ReadOnly Endpoint As New EndpointProfile With {.ProfileId = 7, .ProfileName = "main"}

    Private Shared Function Settings() As ObroVex.ServiceSettings
        Return New ObroVex.ServiceSettings With {.EndpointFailureThreshold = 2, .EndpointPauseSeconds = 600, .StartupSpreadSeconds = 0, .MaxConcurrentWorkers = 2}
    End Function

    <Fact>
    Public Async Function Endpoint_pauses_after_the_failure_threshold_and_comes_back_after_the_pause() As Task
        Dim now = New Date(2025, 1, 1, 8, 0, 0, DateTimeKind.Utc)
        Dim calls = 0
        Dim worker As New ObroVex.ServiceWorker(Settings(), New ObroVex.WindowsServiceLogger(),
                                                Function() New List(Of EndpointProfile) From {Endpoint},
                                                Function(p, ct)
                                                    calls += 1
                                                    Throw New InvalidOperationException("platform down")
                                                End Function)
        ' The lambda reads the captured local, so each later assignment to now moves the worker's
        ' clock.
        worker.Clock = Function() now

        ' Traced: the first failure returns 1 and leaves the endpoint running; the second reaches
        ' the threshold of 2 and pauses it; the third cycle skips it, returns 0 and leaves calls
        ' at 2.
        Assert.Equal(1, Await worker.RunCycleAsync(CancellationToken.None))
        Assert.False(worker.IsPaused(7))
        Assert.Equal(1, Await worker.RunCycleAsync(CancellationToken.None))
        Assert.True(worker.IsPaused(7))
        Assert.Equal(0, Await worker.RunCycleAsync(CancellationToken.None))
        Assert.Equal(2, calls)

        ' 601 seconds is one past the 600-second pause, so the next cycle processes the endpoint
        ' again and calls reaches 3.
        now = now.AddSeconds(601)
        Assert.Equal(1, Await worker.RunCycleAsync(CancellationToken.None))
        Assert.Equal(3, calls)
    End Function

    <Fact>
    Public Async Function A_success_between_failures_resets_the_count() As Task
        ' The failures here are results with FailedCount set rather than exceptions, in the order
        ' failure, success, failure.
        Dim outcomes As New Queue(Of ProcessingResult)({
            New ProcessingResult With {.ProcessedCount = 1, .FailedCount = 1},
            New ProcessingResult With {.ProcessedCount = 1, .SuccessCount = 1},
            New ProcessingResult With {.ProcessedCount = 1, .FailedCount = 1}})
        Dim worker As New ObroVex.ServiceWorker(Settings(), New ObroVex.WindowsServiceLogger(),
                                                Function() New List(Of EndpointProfile) From {Endpoint},
                                                Function(p, ct) Task.FromResult(outcomes.Dequeue()))
        ' Three cycles dequeue exactly the three queued results.
        For i = 1 To 3
            Await worker.RunCycleAsync(CancellationToken.None)
        Next
        ' With a threshold of 2, the success resets the count, so the last failure brings it only
        ' to 1.
        Assert.False(worker.IsPaused(7))
    End Function

End Class
