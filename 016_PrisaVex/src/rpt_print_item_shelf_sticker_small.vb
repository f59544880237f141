' Wraps the embedded small shelf sticker layout as a typed Crystal Reports document. The three
' overridden name properties fix which .rpt resource the engine loads and ignore attempts to
' change them. Once the layout is loaded, each Section and Parameter property fetches one entry
' from the layout's ReportDefinition.Sections or DataDefinition.ParameterFields by its position.
' Nothing is stored in fields, so each read goes back to the engine's collections, and every index
' is correct only while the .rpt keeps its sections and at least ten parameters in the order coded
' here.
Option Strict On
Option Explicit On

Public Class rpt_print_item_shelf_sticker_small
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' The short file name of the layout; FullResourceName below must end with this same text.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rpt_print_item_shelf_sticker_small.rpt"
        End Get
        Set(ByVal value As String)
             'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed at True; the setter drops the value passed to it, so code cannot switch this report to
    ''' False.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
             '//do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' The engine finds the layout by this manifest name, which is the namespace plus
            ' the file name. Renaming the .rpt file or the PrisaVex namespace without changing
            ' this string leaves the report unable to load.
            Return "PrisaVex.rpt_print_item_shelf_sticker_small.rpt"
        End Get
        Set(ByVal value As String)
            '//do nothing
        End Set
    End Property

    ''' <summary>
    ''' Sections are read by zero-based position: Section1 is Sections(0) and Section5 is
    ''' Sections(4), so adding, removing or reordering sections in the .rpt changes what each
    ''' property returns. Browsable(False) keeps these properties out of the property grid, and the
    ''' Hidden serialization setting stops the designer from writing code for them.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section5 needs the layout to have at least five sections for index 4 to exist.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    ''' <summary>
    ''' Parameter properties map to DataDefinition.ParameterFields by index, not by parameter name;
    ''' if item_name is no longer first in the .rpt, this property returns whichever field now sits
    ''' at position 0.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_item_name() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_comment() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_qty() As CrystalDecisions.Shared.IParameterField
        Get
            ' Here qty is the third parameter, index 2, whereas rpt_print_item_sticker reads qty
            ' from index 7, so values cannot be copied between the two reports by index.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_category() As CrystalDecisions.Shared.IParameterField
        Get
            ' category through protein use indices 3 to 7, one place later than in
            ' rpt_print_item_sticker because qty comes ahead of them here.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_calories() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_fat() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_carbs() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_protein() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_img() As CrystalDecisions.Shared.IParameterField
        Get
            ' Neither item sticker layout has img or barcode; both put descr at index 8, where img
            ' sits here.
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_barcode() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 9 is the highest used, so the layout must define at least ten parameters for
            ' this getter to resolve.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
End Class
