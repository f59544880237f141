''' <summary>
''' Options and result for running upgrade packages: the options choose a package root, target
''' version, optional cutoff date, exclusions and failure policy, and the result reports success,
''' cancellation, step progress and errors.
''' </summary>
Public Class UpgradePackageExecutionOptions
    Public Property ConnectionString As String
    Public Property PackageRoot As String
    Public Property TargetPackageVersion As String
    ''' <summary>
    ''' Nullable, so Nothing means no cutoff date was given.
    ''' </summary>
    Public Property MinimumPackageDate As Date?
    Public Property CancellationRequested As Func(Of Boolean)
    Public Property ExcludedPackageVersions As List(Of String)
    Public Property ContinueAfterSqlFailure As Boolean = False
    Public Property PreserveExistingHtmlTemplates As Boolean
End Class

Public Class UpgradePackageExecutionResult
    Public Property Succeeded As Boolean
    Public Property HadFailure As Boolean
    Public Property WasCanceled As Boolean
    Public Property CanContinueAfterFailure As Boolean
    Public Property ErrorCount As Integer
    Public Property CompletedSteps As Integer
    Public Property TotalSteps As Integer
    Public Property PackageVersion As String
    Public Property ErrorMessage As String
End Class
