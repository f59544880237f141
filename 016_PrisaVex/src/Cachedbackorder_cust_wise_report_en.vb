' Wraps backorder_cust_wise_report_en as an ICachedReport component for Crystal Reports caching.
' Its getters return constants: the report can be cached, database logon info stays unshared, and
' the timeout is CachedReportConstants.DEFAULT_TIMEOUT. CreateReport supplies the report object on
' each call.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class Cachedbackorder_cust_wise_report_en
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
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Assigning a TimeSpan has no effect because the setter is empty, so every read returns the
    ''' shared default.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New backorder_cust_wise_report_en()
        ' The new report receives this component's Site, which is Nothing when the component is
        ' not sited in a container.
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function
End Class
