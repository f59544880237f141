''' <summary>
''' Makes rpt_supplier_statment_ar available as a cacheable report source. Each CreateReport call
''' returns a new instance carrying this component's Site. The properties give constant caching
''' answers and ignore assignments.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_supplier_statment_ar
	Inherits System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport
	''' <summary>
	''' The getter is constant True; assignments pass through the empty Set unstored.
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

	''' <summary>
	''' Uses the library's default timeout constant, not a value set for this report.
	''' </summary>
	Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As rpt_supplier_statment_ar = New rpt_supplier_statment_ar()
		' Hands this component's Site to the new report so both share the same ISite.
		rptDoc.Site = Me.Site
		CreateReport = rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' Nothing is returned for every request, so no customized key is supplied.
		Dim key As String = Nothing
		Return key
	End Function
End Class
