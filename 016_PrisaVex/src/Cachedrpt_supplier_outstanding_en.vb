''' <summary>
''' Provides rpt_supplier_outstanding_en through the cached-report interface. CreateReport builds a
''' separate report object each time and gives it this component's Site. The caching settings are
''' hard-coded, and their setters do nothing.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_supplier_outstanding_en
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
	''' Always False; the empty Set drops any assigned value rather than storing it.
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
			' Returns the library's default timeout constant; setting this property has no effect.
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As rpt_supplier_outstanding_en = New rpt_supplier_outstanding_en()
		' The report shares this component's Site, which is Nothing when the component is not
		' sited.
		rptDoc.Site = Me.Site
		CreateReport = rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' No request data goes into the key, which stays Nothing.
		Dim key As String = Nothing
		Return key
	End Function
End Class
