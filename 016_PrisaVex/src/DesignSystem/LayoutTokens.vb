' Holds the fixed spacing, radius, control height, padding and icon size values for the design
' system. It also has helpers that turn these values into Padding structures and snap any
' requested icon size to the supported set.
Namespace DesignSystem

''' <summary>
''' Central LayoutTokens class.
''' Single source of truth for spacing, radius, and padding.
''' </summary>
Public NotInheritable Class LayoutTokens
    Public Const SpacingXs As Integer = 4
    Public Const SpacingSm As Integer = 8
    Public Const SpacingMd As Integer = 12
    Public Const SpacingLg As Integer = 16
    Public Const SpacingXl As Integer = 24

    Public Const RadiusSm As Integer = 4
    Public Const RadiusMd As Integer = 8

    Public Const ButtonHeight As Integer = 36
    Public Const InputHeight As Integer = 32

    Public Const PanelPadding As Integer = 12
    Public Const FormPadding As Integer = 16
    Public Const SectionGap As Integer = 12
    Public Const GridGap As Integer = 8
    Public Const IconSizeSmall As Integer = 16
    Public Const IconSizeCompact As Integer = 20
    Public Const IconSizeDefault As Integer = 24
    Public Const IconSizeLarge As Integer = 32

    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so every member is used
    ''' through the type name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A new Padding is built from FormPadding on each read, giving 16 on all four sides.
    ''' </summary>
    Public Shared ReadOnly Property FormMargin As Padding
        Get
            Return New Padding(FormPadding)
        End Get
    End Property

    Public Shared ReadOnly Property PanelMargin As Padding
        Get
            Return New Padding(SpacingSm)
        End Get
    End Property

    Public Shared ReadOnly Property ControlMargin As Padding
        Get
            ' Padding arguments run left, top, right, bottom, so controls get 4 on three sides and
            ' 8 below, which leaves extra room between stacked controls.
            Return New Padding(SpacingXs, SpacingXs, SpacingXs, SpacingSm)
        End Get
    End Property

    ''' <summary>
    ''' Only the four icon size constants pass through unchanged. Any other value, including zero or
    ''' a negative, becomes IconSizeDefault, so 18 gives 24 while 32 stays 32.
    ''' </summary>
    Public Shared Function NormalizeIconSize(size As Integer) As Integer
        Select Case size
            Case IconSizeSmall, IconSizeCompact, IconSizeDefault, IconSizeLarge
                Return size
            Case Else
                Return IconSizeDefault
        End Select
    End Function
End Class

End Namespace
