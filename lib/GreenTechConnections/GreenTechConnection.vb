''' <summary>
''' One saved SQL Server connection profile, as 006's MyRegistery keeps it under
''' SOFTWARE\SolviLor\Connections\&lt;name&gt;. Report_Path and ConnectionString are not stored
''' there: the programs fill them after loading (a reports folder, the string LanriDex builds).
''' </summary>
Public Class GreenTechConnection
    Public Property Connection_Name As String
    Public Property Server_Name As String
    Public Property Database_Name As String
    Public Property User As String
    Public Property Password As String
    Public Property Version As String
    Public Property License_Type As String
    Public Property App_Path As String
    Public Property Report_Path As String
    Public Property ConnectionString As String
End Class
