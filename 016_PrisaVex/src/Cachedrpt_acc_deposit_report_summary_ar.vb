''' <summary>
''' Lets the Crystal Reports cache create and hold instances of rpt_acc_deposit_report_summary_ar.
''' The three settings are constants whose setters ignore their input: the report is cacheable, does
''' not share database logon and uses the default timeout. CreateReport returns a fresh report that
''' carries this component's Site, and no custom cache key is produced.
''' </summary>
<Global.System.Drawing.ToolboxBitmapAttribute(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_acc_deposit_report_summary_ar
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport


#Region "Auto-Generated Cached Report Wrapper Class Code"

    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Always False, so this report does not ask to share logon details with other cached
            ' reports. Any value assigned is dropped.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As rpt_acc_deposit_report_summary_ar = New rpt_acc_deposit_report_summary_ar

        CType(rpt, Global.CrystalDecisions.CrystalReports.Engine.ReportDocument).Site = Me.Site

        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' No key is built from the request, which is never read, so the method returns Nothing on
        ' every call.
        Dim key As String = Nothing

        Return key
    End Function

#End Region

End Class
