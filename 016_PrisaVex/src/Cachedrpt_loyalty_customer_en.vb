' Wraps the rpt_loyalty_customer_en report as a component served through ICachedReport, so a
' Crystal Reports cache can get new report objects and fixed cache settings from it. Only
' CreateReport does any work. Every property setter is empty, so their values stay the same unless
' a subclass overrides them.
Option Explicit On

Imports System
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


''' <summary>
''' The designer toolbox shows this component with the report.bmp image found next to the
''' ExportOptions type.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")>
Public Class Cachedrpt_loyalty_customer_en
    Inherits System.ComponentModel.Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' A new rpt_loyalty_customer_en is built on every call, so callers never share an instance
        ' made here.
        Dim report As rpt_loyalty_customer_en
        report = New rpt_loyalty_customer_en()
        ' Hands this component's Site to the report so both sit in the same container.
        report.Site = Site
        CreateReport = report
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String

        ' No per-request key is built; the result is always Nothing.
        key = Nothing

        GetCustomizedCacheKey = key

    End Function

    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property


    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' This getter always returns False, and the setter drops any value assigned to it.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property


    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

End Class
