''' <summary>
''' Supplies rpt_supplier_statment_en as a cacheable Crystal Reports source. CreateReport creates a
''' fresh report per call and copies this component's Site onto it. The caching properties return
''' fixed values, and assignments to them are discarded.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_supplier_statment_en
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport
	Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Constant False; values assigned through the empty Set are not kept.
	''' </summary>
	Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Returns the library's default timeout constant whatever is assigned.
	''' </summary>
	Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As rpt_supplier_statment_en = New rpt_supplier_statment_en()
		' The Site copy means an unsited component yields a report whose Site is Nothing.
		rptDoc.Site = Me.Site
		CreateReport = rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' The key stays Nothing, so no per-request cache key is supplied.
		Dim key As String = Nothing
		Return key
	End Function
End Class
