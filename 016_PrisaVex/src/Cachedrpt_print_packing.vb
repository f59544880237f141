' Exposes the packing report to the ICachedReport contract with fixed settings: cacheable, no
' shared database logon, the default timeout and a Nothing custom key, each independent of the
' request. CreateReport returns a brand-new rpt_print_packing that inherits this component's Site.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Cached version for report:
'''   rpt_print_packing
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedrpt_print_packing
    Inherits Component
    Implements ICachedReport
#Region " ICachedReport Methods "
    ''' <summary>
    ''' Retrieve a clone of the report.
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As rpt_print_packing = New rpt_print_packing
        ' Site is assigned before the report is returned, so any caller sees it already set.
        rpt.Site = Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' The request argument is never read; the result is Nothing for every input, including a
        ' Nothing request.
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
            ' Setting CacheTimeOut has no effect; every read returns the constant.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            'Do nothing
        End Set
    End Property
#End Region
End Class
