' Exposes backorder_po_wise_report_en to Crystal Reports caching through ICachedReport. The
' getters pin the settings: cacheable, logon info not shared, and the shared default timeout.
' CreateReport creates a new report for each call and hands it the Site of this component.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class Cachedbackorder_po_wise_report_en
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
    ''' Because the setter ignores its value, this property always reads False, whatever a caller
    ''' assigns.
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
        Dim rpt As New backorder_po_wise_report_en()
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' No custom key is built: the method returns Nothing for every request, whatever it
        ' contains.
        Dim key As String = Nothing
        Return key
    End Function
End Class
