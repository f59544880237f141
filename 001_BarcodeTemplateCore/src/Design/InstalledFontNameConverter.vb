Imports System.ComponentModel
Imports System.Drawing.Text

Namespace Design
    ''' <summary>
    ''' Offers the installed font family names in the property grid; any other name may still be typed.
    ''' </summary>
    Public Class InstalledFontNameConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
            Return False
        End Function

        Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection
            Using fonts As New InstalledFontCollection()
                Return New StandardValuesCollection(fonts.Families.Select(Function(f) f.Name).OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToArray())
            End Using
        End Function
    End Class
End Namespace
