' A plain holder of sixteen named colors, which ThemeManager fills for the light or dark theme and
' then reads when styling controls and building CSS.
Namespace DesignSystem

''' <summary>
''' Properties are settable with no validation, and any property left unset stays Color.Empty.
''' </summary>
Public Class ThemePalette
    Public Property Background As Drawing.Color
    Public Property Surface As Drawing.Color
    Public Property Primary As Drawing.Color
    Public Property Secondary As Drawing.Color
    Public Property Text As Drawing.Color
    Public Property MutedText As Drawing.Color
    Public Property Border As Drawing.Color
    Public Property InputBackground As Drawing.Color
    Public Property ButtonBackground As Drawing.Color
    Public Property Hover As Drawing.Color
    Public Property Active As Drawing.Color
    Public Property Disabled As Drawing.Color
    Public Property Icon As Drawing.Color
    Public Property Danger As Drawing.Color
    Public Property Success As Drawing.Color
    Public Property Warning As Drawing.Color
End Class

End Namespace
