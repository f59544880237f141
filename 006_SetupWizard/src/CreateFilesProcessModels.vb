''' <summary>
''' Options that control how the Create Files process runs.
''' </summary>
Public Class CreateFilesProcessOptions
    ''' <summary>
    ''' String options start as Nothing until they are set.
    ''' </summary>
    Public Property InstallPath As String
    Public Property CreateDesktopShortcut As Boolean
    Public Property IsUpgrade As Boolean
    Public Property ApplicationVersion As String

    ' Optional connection parameters.
    Public Property ConnectionName As String
    Public Property ServerName As String
    Public Property DatabaseName As String
    Public Property UserId As String
    Public Property Password As String
    Public Property TrustedConnection As Boolean

    ' Optional registration key for WebReports V2.
    Public Property MaxReportsV2RegistrationKey As String
    Public Property CreateMaxReportsV2RegistrationKeyIfMissing As Boolean

    ' Callback that receives seven string arguments to update the connection configuration.
    Public Property ConnectionUpdater As Action(Of String, String, String, String, String, String, String)
End Class

''' <summary>
''' Optional progress information reported while the Create Files process runs.
''' </summary>
Public Class CreateFilesProgressInfo
    Public Property Message As String
    ''' <summary>
    ''' Both step fields start at 0, so a caller turning them into a fraction must guard against
    ''' a TotalSteps of 0; step 3 of 12 gives 25 percent.
    ''' </summary>
    Public Property CurrentStep As Integer
    Public Property TotalSteps As Integer
End Class

''' <summary>
''' The result of a Create Files process run.
''' </summary>
Public Class CreateFilesProcessResult
    ''' <summary>
    ''' Starts as False, so a result returned before this is set reads as a failure.
    ''' </summary>
    Public Property Succeeded As Boolean
    Public Property ApplicationPath As String
    Public Property ErrorMessage As String
    Public Property InstallPath As String
    Public Property WarningCount As Integer
End Class
