' Connects the second item sticker layout to the ICachedReport contract: CreateReport does the
' only real work, creating a new rpt_print_item_sticker_ver2 on each call and handing it this
' component's Site, while the key, cacheability, logon sharing and timeout are hard-coded answers.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Cached version for report:
'''   rpt_print_item_sticker_ver2
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedrpt_print_item_sticker_ver2
    Inherits Component
    Implements ICachedReport
#Region " ICachedReport Methods "
    ''' <summary>
    ''' Retrieve a clone of the report.
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' A fresh instance per call means two callers never get the same ReportDocument object
        ' from this method.
        Dim rpt As rpt_print_item_sticker_ver2 = New rpt_print_item_sticker_ver2
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing leaves the key for each request unspecified by this component.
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
            ' Database logon details are reported as not shared, and the setter cannot change
            ' that.
            Return False
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            'Do nothing
        End Set
    End Property
#End Region
End Class
