' Makes the report class Copy_of_rpt_supplier_statment_en available to Crystal Reports caching
' through ICachedReport. The getters fix the cache settings: the report can be cached, database
' logon info is not shared, and entries use the shared default timeout. CreateReport builds a
' fresh report on every call.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class CachedCopy_of_rpt_supplier_statment_en
    Inherits Component
    Implements ICachedReport
    Public Sub New()
    End Sub
    ''' <summary>
    ''' All setters in this class are empty, so assigning IsCacheable, ShareDBLogonInfo or
    ''' CacheTimeOut changes nothing and each getter keeps returning its constant.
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
        Dim rpt As New Copy_of_rpt_supplier_statment_en()
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Every request gets Nothing here, so no request-specific cache key is supplied.
        Dim key As String = Nothing
        Return key
    End Function
End Class
