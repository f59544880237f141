' Polls the endpoints that are set for automatic processing and submits their pending invoices.
' RunAsync waits InitialDelaySeconds, then repeats RunCycleAsync with FallbackPollSeconds plus
' random jitter between cycles until cancelled. Each cycle loads endpoints through _loadEndpoints,
' which returns none unless this machine holds the database lease. Endpoints are then processed in
' parallel, limited by a semaphore. Record counts failures in a row per ProfileId and pauses an
' endpoint after EndpointFailureThreshold of them. The failure and pause maps are shared by the
' parallel runs, so both are changed only under the _pausedUntil lock.
Imports System.Threading
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data

''' <summary>
''' The service's loop: after InitialDelaySeconds, every FallbackPollSeconds (plus up to
''' CycleJitterSeconds) it takes the endpoints due, up to MaxConcurrentWorkers at a time, and
''' submits their pending invoices. An endpoint that fails EndpointFailureThreshold cycles in a
''' row sits out EndpointPauseSeconds; new endpoints start spread over StartupSpreadSeconds.
''' </summary>
Friend NotInheritable Class ServiceWorker

    ''' <summary>
    ''' How long, in seconds, each lease request asks to hold the automatic-processing lease.
    ''' </summary>
    Private Const LeaseSeconds As Integer = 300

    Private ReadOnly _settings As ServiceSettings
    Private ReadOnly _logger As WindowsServiceLogger
    Private ReadOnly _loadEndpoints As Func(Of IList(Of EndpointProfile))
    Private ReadOnly _processEndpoint As Func(Of EndpointProfile, CancellationToken, Task(Of ProcessingResult))
    ''' <summary>
    ''' Consecutive failed cycles per ProfileId; reset to 0 on any success and whenever a pause
    ''' starts.
    ''' </summary>
    Private ReadOnly _failures As New Dictionary(Of Integer, Integer)()
    ''' <summary>
    ''' The UTC time until which each paused ProfileId is skipped; entries are never removed, they
    ''' just expire.
    ''' </summary>
    Private ReadOnly _pausedUntil As New Dictionary(Of Integer, Date)()
    ''' <summary>
    ''' When each ProfileId first becomes due, fixed the first time it is seen and kept for the life
    ''' of the worker.
    ''' </summary>
    Private ReadOnly _firstDue As New Dictionary(Of Integer, Date)()
    Private ReadOnly _random As New Random()
    ''' <summary>
    ''' Counts cycles so that only the first poll is logged.
    ''' </summary>
    Private _cycles As Integer

    ''' <summary>The clock the pauses are measured on (UTC).</summary>
    Friend Property Clock As Func(Of Date) = Function() Date.UtcNow

    ''' <summary>
    ''' Takes the endpoint loader and processor as delegates, so the cycle logic can run without a
    ''' database.
    ''' </summary>
    Friend Sub New(settings As ServiceSettings, logger As WindowsServiceLogger, loadEndpoints As Func(Of IList(Of EndpointProfile)), processEndpoint As Func(Of EndpointProfile, CancellationToken, Task(Of ProcessingResult)))
        _settings = settings
        _logger = logger
        _loadEndpoints = loadEndpoints
        _processEndpoint = processEndpoint
    End Sub

    ''' <summary>
    ''' The worker over the database of MaxPlusZatca.ConnectionString: this PC polls only while
    ''' it holds the automatic-processing lease.
    ''' </summary>
    Public Shared Function Create(settings As ServiceSettings, logger As WindowsServiceLogger) As ServiceWorker
        ' Created on the first load and captured by both lambdas; the processor reads it only for
        ' endpoints that a load has already returned, so by then it is set.
        Dim repository As MaxPlusZatcaRepository = Nothing
        Dim load As Func(Of IList(Of EndpointProfile)) =
            Function()
                If String.IsNullOrEmpty(settings.ConnectionString) Then Throw New InvalidOperationException("MaxPlusZatca.ConnectionString is not configured.")
                If repository Is Nothing Then repository = New MaxPlusZatcaRepository(settings.ConnectionString)
                ' If another machine holds the lease, the cycle gets no endpoints and processes
                ' nothing.
                If Not repository.TryAcquireAutoProcessingLease(Environment.MachineName, LeaseSeconds) Then Return New List(Of EndpointProfile)()
                Return repository.LoadAutoProcessingProfiles()
            End Function
        Return New ServiceWorker(settings, logger, load, Function(profile, ct) New MaxPlusZatcaProcessor(repository).ProcessPendingAsync(profile, ct))
    End Function

    Public Async Function RunAsync(cancellationToken As CancellationToken) As Task
        _logger.Info("ObroVex started. Poll every " & _settings.FallbackPollSeconds & "s, first poll in " & _settings.InitialDelaySeconds & "s, workers " & _settings.MaxConcurrentWorkers & ".")
        Try
            ' Cancelling during this delay or the one after each cycle throws
            ' OperationCanceledException, which ends the loop quietly.
            Await Task.Delay(TimeSpan.FromSeconds(_settings.InitialDelaySeconds), cancellationToken).ConfigureAwait(False)
            While Not cancellationToken.IsCancellationRequested
                Await RunCycleAsync(cancellationToken).ConfigureAwait(False)
                ' Random.Next's upper bound is exclusive, so the jitter is 0 to CycleJitterSeconds
                ' inclusive; for example, poll 60 and jitter 10 give waits of 60 to 70 seconds.
                Dim wait = _settings.FallbackPollSeconds + _random.Next(0, _settings.CycleJitterSeconds + 1)
                Await Task.Delay(TimeSpan.FromSeconds(wait), cancellationToken).ConfigureAwait(False)
            End While
        Catch ex As OperationCanceledException
        End Try
    End Function

    ''' <summary>One poll. Returns how many endpoints were processed.</summary>
    Public Async Function RunCycleAsync(cancellationToken As CancellationToken) As Task(Of Integer)
        _cycles += 1
        If _cycles = 1 Then _logger.Info("First poll.")
        Dim endpoints As IList(Of EndpointProfile)
        Try
            ' A load failure, such as a missing connection string or a database error, is logged,
            ' and the cycle reports 0 endpoints.
            endpoints = _loadEndpoints()
        Catch ex As Exception
            _logger.Error(ex, "Poll failed: the endpoints could not be loaded.")
            Return 0
        End Try

        ' One time is taken for the whole cycle, so every endpoint is judged against the same
        ' moment.
        Dim now = Clock.Invoke()
        For Each endpoint In endpoints
            If Not _firstDue.ContainsKey(endpoint.ProfileId) Then
                ' Spreads the first run by ProfileId: with StartupSpreadSeconds 30, profile 47
                ' waits 47 mod 31 = 16 seconds; with 0, every endpoint is due at once.
                _firstDue(endpoint.ProfileId) = now.AddSeconds(Math.Abs(endpoint.ProfileId) Mod (_settings.StartupSpreadSeconds + 1))
            End If
        Next
        ' An endpoint is due when it is not paused and its first-due time has come.
        Dim due = endpoints.Where(Function(e) Not IsPaused(e.ProfileId) AndAlso now >= _firstDue(e.ProfileId)).ToList()

        ' At most MaxConcurrentWorkers endpoints run at a time.
        Using gate As New SemaphoreSlim(_settings.MaxConcurrentWorkers)
            ' ToList starts every run at once; each run waits on the gate before it does any work.
            Dim runs = due.Select(Async Function(endpoint)
                                      Await gate.WaitAsync(cancellationToken).ConfigureAwait(False)
                                      Try
                                          Dim result = Await _processEndpoint(endpoint, cancellationToken).ConfigureAwait(False)
                                          ' A cycle counts as failed only when some invoices
                                          ' failed and none succeeded; a Nothing result counts as
                                          ' success and clears the count.
                                          Record(endpoint, result IsNot Nothing AndAlso result.FailedCount > 0 AndAlso result.SuccessCount = 0, If(result Is Nothing, "", result.Message))
                                      Catch ex As OperationCanceledException When cancellationToken.IsCancellationRequested
                                          Throw
                                      Catch ex As Exception
                                          Record(endpoint, True, ex.GetType().Name & ": " & ex.Message)
                                      Finally
                                          ' Released in Finally so a failing endpoint never blocks
                                          ' the runs still waiting.
                                          gate.Release()
                                      End Try
                                  End Function).ToList()
            ' Rethrows a requested cancellation, which ends RunAsync's loop.
            Await Task.WhenAll(runs).ConfigureAwait(False)
        End Using
        ' Counts the endpoints that were due, whether they succeeded or failed.
        Return due.Count
    End Function

    ''' <summary>
    ''' Takes the same lock as Record, since parallel runs may be writing the pause map.
    ''' </summary>
    Friend Function IsPaused(profileId As Integer) As Boolean
        SyncLock _pausedUntil
            Dim until As Date
            Return _pausedUntil.TryGetValue(profileId, until) AndAlso Clock.Invoke() < until
        End SyncLock
    End Function

    Private Sub Record(endpoint As EndpointProfile, failed As Boolean, message As String)
        SyncLock _pausedUntil
            If Not failed Then
                _failures(endpoint.ProfileId) = 0
                Return
            End If
            ' A ProfileId with no entry starts from 0, so its first failure gives a count of 1.
            Dim count = If(_failures.ContainsKey(endpoint.ProfileId), _failures(endpoint.ProfileId), 0) + 1
            _failures(endpoint.ProfileId) = count
            _logger.Warning("Endpoint " & endpoint.ProfileName & " (" & endpoint.ProfileId & ") failed " & count & " time(s) in a row: " & message)
            ' With threshold 3, the third failure in a row pauses the endpoint for
            ' EndpointPauseSeconds and clears the count, so after the pause it takes three new
            ' failures to pause it again.
            If count >= _settings.EndpointFailureThreshold Then
                _pausedUntil(endpoint.ProfileId) = Clock.Invoke().AddSeconds(_settings.EndpointPauseSeconds)
                _failures(endpoint.ProfileId) = 0
                _logger.Warning("Endpoint " & endpoint.ProfileName & " (" & endpoint.ProfileId & ") paused for " & _settings.EndpointPauseSeconds & "s.")
            End If
        End SyncLock
    End Sub

End Class
