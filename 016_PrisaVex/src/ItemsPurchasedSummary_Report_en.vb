' Exposes the embedded ItemsPurchasedSummary_Report_en.rpt layout as a typed ReportClass. The base
' class loads the resource named below, and each typed property returns a section or parameter
' from the loaded definition by a fixed index. The indexes assume nine sections and three
' parameters in their current order, so layout changes in the .rpt must be reflected here.
Imports System.ComponentModel

Public Class ItemsPurchasedSummary_Report_en
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	Public Overrides Property ResourceName() As String
		Get
			' File name of the layout, matching the tail of FullResourceName.
			Return "ItemsPurchasedSummary_Report_en.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	Public Overrides Property NewGenerator() As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing
		End Set
	End Property

	Public Overrides Property FullResourceName() As String
		Get
			' RootNamespace.FileName form of the embedded resource name; it has to change with any
			' rename of the file or the root namespace.
			Return "PrisaVex.ItemsPurchasedSummary_Report_en.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	''' <summary>
	''' Kept out of the property grid and out of designer-generated code, like every typed property
	''' below.
	''' </summary>
	<Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Only groups 4 and 6 appear: their headers come at 2 and 3, and their footers return
			' at 5 and 6 in reverse, so group 4 encloses group 6.
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Section3 at 4 lies between GroupHeaderSection6 and GroupFooterSection6.
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Section4 and Section5 end the layout at 7 and 8, the highest section indexes read.
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateFrom() As CrystalDecisions.Shared.IParameterField
		Get
			' Parameters are positional: DateFrom 0, DateTo 1, curr 2; inserting one before
			' DateFrom in the report shifts each property onto its neighbour.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateTo() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
		Get
			' Index 2 is the last read, so at least three parameters must exist.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

End Class
