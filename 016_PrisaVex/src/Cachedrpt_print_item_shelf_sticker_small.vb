' Supplies the cached-report entry for the small shelf sticker layout: CreateReport builds a new
' rpt_print_item_shelf_sticker_small and passes on this component's Site, while the other members
' give fixed caching answers and their setters discard any assigned value.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Cached version for report:
'''   rpt_print_item_shelf_sticker_small
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedrpt_print_item_shelf_sticker_small
    Inherits Component
    Implements ICachedReport
#Region " ICachedReport Methods "
    ''' <summary>
    ''' Retrieve a clone of the report.
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As rpt_print_item_shelf_sticker_small = New rpt_print_item_shelf_sticker_small
        ' Copying Site gives the report the same container services as this component; when the
        ' component is not sited, Site is Nothing, and so is the report's Site.
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Every request gets Nothing here, so this component produces no request-specific key.
        Dim key As String = Nothing
        Return key
    End Function
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' The timeout is whatever CachedReportConstants.DEFAULT_TIMEOUT holds; assigning
            ' CacheTimeOut changes nothing.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            'Do nothing
        End Set
    End Property
#End Region
End Class
