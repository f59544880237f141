Imports System.ComponentModel
Imports System.Reflection
Imports BarcodeTemplate.Core.Data

Namespace Design
    ''' <summary>
    ''' Offers a {Token} for each LabelData field that TemplateVariableResolver can fill; any other
    ''' expression may still be typed.
    ''' </summary>
    Public Class BindingExpressionConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
            Return False
        End Function

        Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection
            Dim tokens = GetType(LabelData).GetProperties(BindingFlags.Instance Or BindingFlags.Public).
                Where(Function(p) p.Name <> NameOf(LabelData.Extra)).
                Select(Function(p) "{" & p.Name & "}").ToArray()
            Return New StandardValuesCollection(tokens)
        End Function
    End Class
End Namespace
