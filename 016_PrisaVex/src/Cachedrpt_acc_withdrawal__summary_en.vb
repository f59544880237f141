' Gives Crystal Reports caching access to the rpt_acc_withdrawal__summary_en report: CreateReport
' returns a new document on each call, and the properties return settings that assignments cannot
' change.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' The toolbox icon is taken from the report.bmp resource next to the ExportOptions type.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class Cachedrpt_acc_withdrawal__summary_en
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport


    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim report As rpt_acc_withdrawal__summary_en = New rpt_acc_withdrawal__summary_en
        ' The new report takes this component's Site, so it joins the same container; if this
        ' component is unsited, the value is Nothing.
        report.Site = Me.Site


        Return report

    End Function
	
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned whatever the request holds, so no custom key is built.
        Dim key As String = Nothing

        Return key
    End Function

    ''' <summary>
    ''' The getter is fixed at True, and the empty setter ignores assigned values, as do the other
    ''' setters here.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
	
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
	
    ''' <summary>
    ''' The value is read from the shared CachedReportConstants field, so every instance reports the
    ''' same timeout.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property
	
End Class
