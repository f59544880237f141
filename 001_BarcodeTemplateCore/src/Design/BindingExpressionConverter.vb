Imports System.ComponentModel

Namespace Design
    ''' <summary>
    ''' Offers the catalog's token expressions in the property grid; any other expression may still
    ''' be typed.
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
            Return New StandardValuesCollection(BindingExpressionCatalog.GetExpressions())
        End Function
    End Class
End Namespace
