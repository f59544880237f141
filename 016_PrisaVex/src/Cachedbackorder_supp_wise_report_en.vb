' Makes backorder_supp_wise_report_en available to Crystal Reports caching through ICachedReport.
' Fixed getters mark it cacheable, keep database logon info unshared, and apply
' CachedReportConstants.DEFAULT_TIMEOUT. CreateReport returns a new report instance that shares
' this component's Site.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class Cachedbackorder_supp_wise_report_en
    Inherits Component
    Implements ICachedReport
    Public Sub New()
    End Sub
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' The setter does nothing, so False is returned no matter what is assigned, and the same holds
    ''' for the other two properties.
    ''' </summary>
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
        Dim rpt As New backorder_supp_wise_report_en()
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returns Nothing for each request, so the request is never used to build a cache key.
        Dim key As String = Nothing
        Return key
    End Function
End Class
