''' <summary>
''' Two value holders for a fresh install: the options carry database connections, package and
''' install locations, company and administrator details plus two callbacks, while the result
''' reports whether the database was created, whether a package baseline was used, and the error
''' tally.
''' </summary>
Public Class FreshInstallOptions
    Public Property MasterConnectionString As String
    Public Property TargetConnectionString As String
    Public Property TargetDatabaseName As String
    Public Property PackageRoot As String
    Public Property InstallPath As String
    Public Property CreateDesktopShortcut As Boolean
    Public Property ApplicationVersion As String
    Public Property ConnectionName As String
    Public Property ServerName As String
    Public Property UserId As String
    Public Property Password As String
    Public Property CompanyName As String
    Public Property AdminId As String
    Public Property AdminUserName As String
    Public Property AdminPassword As String
    Public Property CurrencyCode As String
    Public Property CurrencyDigits As Integer
    Public Property CountryCode As String
    Public Property Phone2 As String
    Public Property Mobile As String
    ''' <summary>
    ''' Nothing unless assigned, since no default delegate is set here.
    ''' </summary>
    Public Property CancellationRequested As Func(Of Boolean)
    ''' <summary>
    ''' Seven positional strings with no names in the signature, so whoever supplies this delegate
    ''' and whoever invokes it must agree on their order.
    ''' </summary>
    Public Property ConnectionUpdater As Action(Of String, String, String, String, String, String, String)
End Class

Public Class FreshInstallResult
    Public Property Succeeded As Boolean
    Public Property UsedPackageBaseline As Boolean
    Public Property DatabaseCreated As Boolean
    Public Property HadFailure As Boolean
    Public Property ErrorCount As Integer
    Public Property ErrorMessage As String
    Public Property ApplicationVersion As String
End Class
