Namespace DesignSystem

''' <summary>
''' The two colour themes ThemeManager and IconManager style forms and icons in.
''' </summary>
Public Enum AppTheme
    Light
    Dark
End Enum

End Namespace
