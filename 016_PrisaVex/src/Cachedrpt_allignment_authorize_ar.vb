''' <summary>
''' Wraps the report class rpt_allignment_authorize_ar as a Crystal Reports cached-report component.
''' The caller reads the three properties to decide whether to cache the report and for how long,
''' and calls CreateReport to get a report instance. Each getter returns a fixed value and each
''' setter is empty, so any value assigned to these properties is discarded.
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_allignment_authorize_ar
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always reports the report as cacheable.
            Return True
        End Get
        Set
        End Set
    End Property


    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Database logon details are not shared between cached copies.
            Return False
        End Get
        Set
        End Set
    End Property


    Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Uses the library's default timeout rather than one specific to this report.
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As rpt_allignment_authorize_ar = New rpt_allignment_authorize_ar()
        ' Gives the new report this component's Site, so it belongs to the same container; each
        ' call builds a separate instance.
        rpt.Site = Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Stays Nothing, so no custom cache key is supplied for any request.
        Dim key As String = Nothing

        Return key
    End Function
End Class
