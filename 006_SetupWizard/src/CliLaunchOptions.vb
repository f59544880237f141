''' <summary>
''' Holds the settings for a command-line setup run as plain mutable properties with no validation,
''' so each starts at its default: Nothing for strings, dates and SeedTables, False for flags, 0 for
''' CurrencyDigits. UpgradeDate is nullable and HasUpgradeDate is a separate flag, and nothing in
''' the class keeps the two in step.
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
    Public Property SkipFileDeployment As Boolean
    Public Property TrustedConnection As Boolean
    Public Property PackageRoot As String
    Public Property CliLogFilePath As String
    Public Property BaselineVersion As String
    Public Property OutputPath As String
    Public Property SeedTables As List(Of String)
    Public Property CompanyName As String
    Public Property AdminId As String
    Public Property AdminUserName As String
    Public Property AdminPassword As String
    Public Property CurrencyCode As String
    Public Property CurrencyDigits As Integer
    Public Property CountryCode As String
    Public Property Phone2 As String
    Public Property Mobile As String
    Public Property MaxReportsV2RegistrationKey As String
    Public Property CreateMaxReportsV2RegistrationKeyIfMissing As Boolean
End Class
