' Wraps backorder_po_wise_summary_report_en as a Crystal Reports ICachedReport component. The
' getters return fixed values: the report may be cached, database logon info is not shared, and
' entries use the common default timeout. CreateReport produces a fresh summary report on each
' call.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class Cachedbackorder_po_wise_summary_report_en
    Inherits Component
    Implements ICachedReport
    Public Sub New()
    End Sub
    ''' <summary>
    ''' As with the other properties here, the setter is empty, so assigned values are discarded and
    ''' the getter's constant stands.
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
        Dim rpt As New backorder_po_wise_summary_report_en()
        ' Copies this component's Site onto the report, so the report is Nothing-sited when this
        ' component has no container.
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function
End Class
