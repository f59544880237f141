''' <summary>
''' Wraps rpt_summary_supplier_statment_en in a cacheable Crystal Reports source. Callers get a
''' newly built document from CreateReport, with this component's Site copied onto it. The
''' properties report fixed settings and ignore anything written to them.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_summary_supplier_statment_en
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport
	''' <summary>
	''' Fixed at True regardless of assignment, so the report is always reported as cacheable.
	''' </summary>
	Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set
		End Set
	End Property

	Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set
		End Set
	End Property

	Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		' A new document is built on each call, so two calls through this method never return the
		' same instance.
		Dim rptDoc As rpt_summary_supplier_statment_en = New rpt_summary_supplier_statment_en()
		rptDoc.Site = Me.Site
		CreateReport = rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' The key is left as Nothing, so any request returns Nothing.
		Dim key As String = Nothing
		Return key
	End Function
End Class
