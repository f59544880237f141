''' <summary>
''' Data carriers for an upgrade run: one row per previewed file, the run's inputs, and its outcome
''' flags and step counts. None of these classes holds logic, so any checks live with the code that
''' uses them.
''' </summary>
Public Class UpgradePreviewItem
    Public Property FileName As String
    Public Property FileType As String
    Public Property CreateDate As Date
    Public Property ModifyDate As Date
    Public Property VersionId As String
    Public Property FileId As String
End Class

Public Class UpgradeProcessOptions
    Public Property UpgradeDate As Date?
    Public Property ConnectionString As String
    Public Property TargetDatabaseName As String
    Public Property FallbackDatabaseName As String
    ''' <summary>
    ''' Defaults to a fixed name unless a caller overrides it.
    ''' </summary>
    Public Property ResourceName As String = "Setup_Wizard.aitdata.xml"
    Public Property CancellationRequested As Func(Of Boolean)
End Class

Public Class UpgradeProcessResult
    Public Property HadFailure As Boolean
    Public Property ErrorCount As Integer
    Public Property WasCanceled As Boolean
    Public Property TotalSteps As Integer
    Public Property CompletedSteps As Integer
End Class
