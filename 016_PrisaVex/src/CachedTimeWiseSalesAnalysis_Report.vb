' Makes TimeWiseSalesAnalysis_Report available to Crystal Reports caching through ICachedReport.
' The getters fix the settings: the report is cacheable, logon info is not shared, and the shared
' default timeout applies. CreateReport makes a new report instance each time and passes it this
' component's Site.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedTimeWiseSalesAnalysis_Report
    Inherits Component
    Implements ICachedReport
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The setter body is empty, like the others here, so writes are dropped and True is always
    ''' read back.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New TimeWiseSalesAnalysis_Report()
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for any request, so no request-specific key is given.
        Dim key As String = Nothing
        Return key
    End Function
End Class
