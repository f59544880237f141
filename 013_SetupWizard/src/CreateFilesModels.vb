' ==============================================================================
' Create files processor - data models for create/patch-files process
' ==============================================================================

Public Class CreateFilesProcessOptions
    ''' <summary>
    ''' Folder chosen by the user; the CreateFilesProcessResult.InstallPath property carries the
    ''' same kind of value back out.
    ''' </summary>
    Public Property InstallPath As String
    Public Property CreateDesktopShortcut As Boolean
    Public Property IsUpgrade As Boolean
    Public Property ApplicationVersion As String

    ''' <summary>
    ''' ConnectionName through Password hold one set of database connection details as plain
    ''' strings.
    ''' </summary>
    Public Property ConnectionName As String
    Public Property ServerName As String
    Public Property DatabaseName As String
    Public Property UserId As String
    Public Property Password As String

    ''' <summary>
    ''' A delegate that takes seven string arguments; the order of those arguments is fixed by
    ''' whatever code invokes it.
    ''' </summary>
    Public Property ConnectionUpdater As Action(Of String, String, String, String, String, String, String)
End Class

' Progress payload for the create/patch-files process.
Public Class CreateFilesProgressInfo
    Public Property Message As String
    ''' <summary>
    ''' CurrentStep is meant to be read against TotalSteps.
    ''' </summary>
    Public Property CurrentStep As Integer
    Public Property TotalSteps As Integer
End Class

' Result summary emitted after create/patch-files execution finishes.
Public Class CreateFilesProcessResult
    Public Property Succeeded As Boolean
    Public Property ApplicationPath As String
    Public Property ErrorMessage As String
    ''' <summary>
    ''' This is kept apart from ApplicationPath, so a consumer can read both values.
    ''' </summary>
    Public Property InstallPath As String ' User's install path
    Public Property WarningCount As Integer
End Class
