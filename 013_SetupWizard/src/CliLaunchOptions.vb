''' <summary>
''' Plain settings bag for a command-line launch: mode, database server and credentials, an optional
''' upgrade date with a separate flag, install path, version choices, connection name and shortcut
''' choice.
''' </summary>
Public Class CliLaunchOptions
    Public Property Mode As String
    Public Property Server As String
    Public Property Database As String
    Public Property UserId As String
    Public Property Password As String
    Public Property UpgradeDate As Date?
    Public Property HasUpgradeDate As Boolean
    Public Property InstallPath As String
    Public Property SelectedVersion As String
    Public Property ConnectionName As String
    Public Property ApplicationVersion As String
    Public Property CreateShortcut As Boolean
End Class
