''' <summary>
''' Supplies the rpt_gift_card_doc_ar report to Crystal Reports caching. CreateReport builds the
''' report, and the properties give a fixed policy: cacheable, no shared database logon, and the
''' library's default timeout. Getters return constants and setters throw NotSupportedException, so
''' this policy cannot be changed at run time.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_gift_card_doc_ar
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport
    ''' <summary>
    ''' Each call builds a new report and gives it this component's Site, so the report shares this
    ''' source's container.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim Report As rpt_gift_card_doc_ar = New rpt_gift_card_doc_ar()
        Report.Site = Me.Site
        Return Report
    End Function

    ''' <summary>
    ''' The request is never read, and returning Nothing supplies no custom cache key.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            ' Any assignment is refused, so the timeout stays at the library default.
            Throw New NotSupportedException
        End Set
    End Property
End Class
