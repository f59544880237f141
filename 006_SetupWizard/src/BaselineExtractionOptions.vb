''' <summary>
''' Two plain property holders: one carries the inputs for extracting a baseline package from a
''' source database, and the other reports the outcome with output paths, per-object counts and any
''' error.
''' </summary>
Public Class BaselineExtractionOptions
    Public Property ConnectionString As String
    Public Property OutputRoot As String
    Public Property BaselineVersion As String
    Public Property SourceDatabaseName As String
    ''' <summary>
    ''' Nothing unless a caller assigns a list, since no default instance is created.
    ''' </summary>
    Public Property SeedTables As List(Of String)
End Class

Public Class BaselineExtractionResult
    Public Property Succeeded As Boolean
    Public Property PackagePath As String
    Public Property ManifestPath As String
    Public Property ValidationReportPath As String
    Public Property ErrorMessage As String
    Public Property TableCount As Integer
    Public Property ViewCount As Integer
    Public Property FunctionCount As Integer
    Public Property ProcedureCount As Integer
    Public Property TriggerCount As Integer
    Public Property SeedTableCount As Integer
    Public Property WarningCount As Integer
End Class
