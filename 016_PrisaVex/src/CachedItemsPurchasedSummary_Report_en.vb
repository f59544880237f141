' Provides ItemsPurchasedSummary_Report_en to the reporting engine as a cached report via
' ICachedReport. The engine gets each document from CreateReport and reads the caching members,
' which are all hard-coded: always cacheable, logon info not shared, the default timeout and
' Nothing as the key. Assigning to any property has no effect.
Imports System
Imports System.ComponentModel

Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedItemsPurchasedSummary_Report_en
    Inherits Component
	Implements CrystalDecisions.ReportSource.ICachedReport

#Region " C1 - Report Creation & Cache Option Methods "

	''' <summary>
	''' Creates the document anew on every call and attaches this component's Site to it.
	''' </summary>
	Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
		Dim reportDoc As ItemsPurchasedSummary_Report_en = New ItemsPurchasedSummary_Report_en
		reportDoc.Site = Site
		Return (reportDoc)
	End Function

    ''' <summary>
    ''' Returns Nothing regardless of the request passed in.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return (key)
    End Function

	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set(ByVal Value As Boolean)
			' property is read-only
		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set(ByVal Value As Boolean)
			' property is read-only
		End Set
	End Property

	''' <summary>
	''' Uses the shared default, so this report's timeout follows CachedReportConstants.
	''' </summary>
	Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set(ByVal Value As TimeSpan)
			' property is read-only
		End Set
	End Property

#End Region

End Class
