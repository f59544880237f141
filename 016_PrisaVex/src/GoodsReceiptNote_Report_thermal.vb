' Wraps the embedded GoodsReceiptNote_Report_thermal.rpt layout as a typed report class. The
' resource-name properties tell the base ReportClass which embedded resource to load. The typed
' properties then reach into the loaded definition by position: sections through
' ReportDefinition.Sections and parameters through DataDefinition.ParameterFields. Every index is
' fixed, so the properties stay correct only while the section and parameter order in the .rpt
' matches them. Reordering or inserting items in the layout shifts what each property returns.
Imports System.ComponentModel

Public Class GoodsReceiptNote_Report_thermal
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	''' <summary>
	''' Plain file name of the layout; FullResourceName is this same name with the root namespace
	''' prefix, and the setter ignores any value.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "GoodsReceiptNote_Report_thermal.rpt"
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

	''' <summary>
	''' Manifest name of the embedded .rpt, in the RootNamespace.FileName form VB gives embedded
	''' resources. Renaming the file or the root namespace without updating this string leaves it
	''' pointing at a resource that does not exist.
	''' </summary>
	Public Overrides Property FullResourceName() As String
		Get
			Return "PrisaVex.GoodsReceiptNote_Report_thermal.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	''' <summary>
	''' Browsable(False) hides this from the property grid, and Hidden stops the designer from
	''' writing it into generated code; every typed property below carries the same pair.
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
	Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' The page header sits at index 2, after Section1 and Section2, so adding a section
			' ahead of it in the layout would make this property return the wrong section.
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' GroupHeaderSection2 at 3 and GroupFooterSection2 at 5 bracket Section3 at 4,
			' following their order in the layout.
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property PageFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' The two page footers come at 7 and then 8, which follows their position in the
			' layout rather than the numbers in their names.
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property PageFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property

	''' <summary>
	''' Parameters are read by position from the report's parameter collection, from DocRefFrom at 0
	''' through curr at 9.
	''' </summary>
	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DocRefFrom() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DocRefTo() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateFrom() As CrystalDecisions.Shared.IParameterField
		Get
			' Worked case: DateFrom reads index 2. If a parameter were inserted at position 0 in
			' the report, DocRefTo would move to 2 and be returned here, and every later property
			' would shift by one.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateTo() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(3)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_PreparedBy() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(4)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_VerifiedBy() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(5)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_AuthorisedBy() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(6)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_lang() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(7)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_user() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(8)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
		Get
			' The highest index read is 9, so the report must define at least ten parameters for
			' every property here to resolve.
			Return Me.DataDefinition.ParameterFields(9)
		End Get
	End Property

End Class
