''' <summary>
''' What the updater downloads and what it hands the setup wizard's command line.
''' </summary>
Public Class SetupWizardUpdateRequest
    Public Property DownloadUrl As String
    Public Property Server As String
    Public Property Database As String
    Public Property UserId As String
    Public Property Password As String
    Public Property UpgradeDate As Date
    Public Property Mode As String
    Public Property InstalledVersion As String
    Public Property ApplicationVersion As String
    Public Property ConnectionName As String
    Public Property CreateDesktopShortcut As Boolean
    Public Property AppPath As String
    Public Property InstallPath As String
    Public Property DownloadFolder As String
    Public Property DownloadedFileName As String
End Class

''' <summary>
''' How the setup wizard ended: its exit code (0 is success), what it printed and its log file.
''' </summary>
Public Class SetupWizardUpdateResult
    Public Property Succeeded As Boolean
    Public Property ExitCode As Integer
    Public Property DownloadedFilePath As String
    Public Property SetupLogSummary As String
    Public Property SetupLogFilePath As String
End Class
