' Runs ObroVex as a Windows service, or in a console for testing. OnStart loads ServiceSettings,
' builds the ServiceWorker and starts its RunAsync with a fresh cancellation source. OnStop
' cancels that source, waits up to 20 seconds for the loop and logs the stop; a shutdown goes
' through the same path. OnStart must run before OnStop for there to be anything to stop.
Imports System.ServiceProcess
Imports System.Threading

<Assembly: Runtime.CompilerServices.InternalsVisibleTo("ObroVex.Tests")>

''' <summary>
''' The ObroVex Windows service: loads ServiceSettings and runs the ServiceWorker until stopped.
''' "--console" (or an interactive start) runs the same worker in the console until Enter.
''' </summary>
Friend NotInheritable Class ObroVexService
    Inherits ServiceBase

    Private _cancellation As CancellationTokenSource
    Private _run As Task
    Private _logger As WindowsServiceLogger

    Public Sub New()
        ServiceName = "ObroVex"
        CanStop = True
        CanShutdown = True
    End Sub

    Public Shared Sub Main(args As String())
        ' Console mode is chosen by the "--console" argument, or by an interactive start when not
        ' running on Mono; otherwise the service control manager runs it.
        If args.Contains("--console", StringComparer.OrdinalIgnoreCase) OrElse (Environment.UserInteractive AndAlso Type.GetType("Mono.Runtime") Is Nothing) Then
            Dim service As New ObroVexService()
            ' Calls the service's own start and stop directly, so the console run uses the same
            ' worker as the service.
            service.OnStart(args)
            Console.WriteLine("ObroVex is running. Press Enter to stop.")
            Console.ReadLine()
            service.OnStop()
        Else
            ServiceBase.Run(New ObroVexService())
        End If
    End Sub

    Protected Overrides Sub OnStart(args As String())
        _logger = New WindowsServiceLogger()
        Dim settings = ServiceSettings.Load()
        _cancellation = New CancellationTokenSource()
        _run = ServiceWorker.Create(settings, _logger).RunAsync(_cancellation.Token)
    End Sub

    Protected Overrides Sub OnStop()
        ' Nothing was started if OnStart never ran.
        If _cancellation Is Nothing Then Return
        _cancellation.Cancel()
        Try
            ' The wait is capped at 20 seconds, and any exception from the run is ignored so that
            ' stopping always reaches the log line.
            _run.Wait(TimeSpan.FromSeconds(20))
        Catch
        End Try
        _logger.Info("ObroVex stopped.")
    End Sub

    Protected Overrides Sub OnShutdown()
        ' A system shutdown stops the worker as a normal stop does.
        OnStop()
    End Sub

End Class
