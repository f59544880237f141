''' <summary>
''' Exposes the rpt_stock_statement_summary_ar report to the Crystal Reports caching layer through
''' ICachedReport. The caller reads IsCacheable, ShareDBLogonInfo and CacheTimeOut to decide how to
''' cache, takes a key from GetCustomizedCacheKey, and calls CreateReport when it needs a document.
''' Every setter discards its value, so these settings change only if a subclass overrides them.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class Cachedrpt_stock_statement_summary_ar
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' The getter always returns False, so cached copies do not share database logon details.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)

        End Set
    End Property
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As rpt_stock_statement_summary_ar
        rptDoc = New rpt_stock_statement_summary_ar
        ' Each call builds a separate report and hands it this component's Site.
        rptDoc.Site = Site
        Return rptDoc
    End Function
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for every request, so no request-specific key is supplied.
        Dim key As String = Nothing
        Return key
    End Function

End Class
