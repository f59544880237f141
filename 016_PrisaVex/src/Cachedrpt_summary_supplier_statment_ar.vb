''' <summary>
''' Exposes rpt_summary_supplier_statment_ar as a cacheable report source. CreateReport returns a
''' new report instance on every call, handing over this component's Site. The caching properties
''' are constants, and their empty setters ignore assignments.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_summary_supplier_statment_ar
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
	''' Fixed at False, so database logon info is never marked shareable; any assigned value is
	''' dropped by the empty Set.
	''' </summary>
	Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set
		End Set
	End Property

	Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			' Uses the library's default timeout constant instead of a value chosen for this
			' report.
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As rpt_summary_supplier_statment_ar = New rpt_summary_supplier_statment_ar()
		' Passing the Site on gives the new report the same ISite, and with it the same container,
		' as this component.
		rptDoc.Site = Me.Site
		CreateReport = rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		Dim key As String = Nothing
		Return key
	End Function
End Class
