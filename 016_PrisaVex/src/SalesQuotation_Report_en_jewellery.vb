' Exposes a Crystal Reports quotation layout stored as an embedded .rpt resource, and gives a
' report cache a way to build instances of it. The report class names its resource and gives typed
' access to the layout's sections and parameter fields, each by a fixed position in the loaded
' definition. The companion component implements ICachedReport: a caching host reads its cache
' settings, calls CreateReport for fresh instances and asks GetCustomizedCacheKey for a key.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel


''' <summary>
''' Every section and parameter property below reads the collection by a hard-coded index, so
''' reordering sections or parameters in the .rpt changes what each property returns without any
''' error.
''' </summary>
Public Class SalesQuotation_Report_en_jewellery
    Inherits ReportClass

    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' The getter always returns the file name and the setter discards any assignment, so the
    ''' resource a report loads cannot be changed at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "SalesQuotation_Report_en_jewellery.rpt"
        End Get
        Set
            '[Do nothing]
        End Set
    End Property

    ''' <summary>
    ''' Returns true on every read; assignments are ignored.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            '[Do nothing]
        End Set
    End Property

    ''' <summary>
    ''' Prefixes the file name with the PrisaVex namespace. This must match the embedded resource's
    ''' manifest name, or the engine cannot locate the layout.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "PrisaVex.SalesQuotation_Report_en_jewellery.rpt"
        End Get
        Set
            '[Do nothing]
        End Set
    End Property

    ''' <summary>
    ''' These attributes hide the property from the property grid and keep it out of designer
    ''' serialization, so section objects are never written into a containing form's code.
    ''' </summary>
    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0 is the first section in the loaded definition's Sections collection.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The numbers in section names do not follow position: GroupHeaderSection4 is index 3,
            ' while GroupHeaderSection1 is index 4. Go by the index, not the name.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The detail section sits at index 6, after the three group headers and Section3 and
            ' before the group footer at index 7.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Three page footers occupy indexes 9, 10 and 11, after the report footer at 8, listed
            ' in descending name order.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_username() As CrystalDecisions.Shared.IParameterField
        Get
            ' The four parameter properties map positions 0 to 3 to username, user, curr and
            ' header. A caller setting values through them depends on that order in the .rpt.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_user() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Browsable(false)>  _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_header() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

End Class



''' <summary>
''' The toolbox icon comes from a bitmap resource named report.bmp in the assembly that defines
''' ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>  _
Public Class CachedSalesQuotation_Report_en_jewellery
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' Always reports the report as cacheable; the empty setter means the host cannot turn caching
    ''' off through this property.
    ''' </summary>
    <Browsable(false)>  _
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' Always false, so cached instances are not flagged to share database logon details; the
    ''' setter has no effect.
    ''' </summary>
    <Browsable(false)>  _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' The timeout is fixed to the library's default constant regardless of any assignment.
    ''' </summary>
    <Browsable(false)>  _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' Each call builds a new, separate report instance. Nothing is reused here; reuse is left to
    ''' the caching host.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim Report As SalesQuotation_Report_en_jewellery = New SalesQuotation_Report_en_jewellery
        ' Passing this component's Site lets the report reach the same container services as the
        ' component that created it.
        Report.Site = Site
        Return Report
    End Function

    ''' <summary>
    ''' The request argument is never read and Nothing is returned, so every request gets the host's
    ''' default key.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        '*Add your own code to customize for the key

        '*Default key will be returned if null is returned.

        Return key
    End Function
End Class
