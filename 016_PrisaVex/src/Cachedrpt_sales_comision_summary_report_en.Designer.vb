Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

<System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class Cachedrpt_sales_comision_summary_report_en
    Inherits System.ComponentModel.Component
    Implements ICachedReport

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
      Dim key As String = Nothing

      Return key
    End Function

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements ICachedReport.CreateReport
      'this is the function that is responsible for creating the cached report document
      Dim rpt As rpt_sales_comision_summary_report_en = New rpt_sales_comision_summary_report_en
      rpt.Site = Me.Site
      Return rpt
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
      Get
        'change this to true if you want to return an Instance of the cached report
        'instead of a live report
        Return True
      End Get
      Set(ByVal Value As Boolean)
      End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
      Get
        'change this to true if you want the asp.net report viewer control
        'to logon to all tables in the report using the logon information
        'maintained by the cached instance of the report document
        Return False
      End Get
      Set(ByVal Value As Boolean)
      End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements ICachedReport.CacheTimeOut
      Get
        Return CachedReportConstants.DEFAULT_TIMEOUT
      End Get
      Set(ByVal Value As System.TimeSpan)
      End Set
    End Property
End Class
