' Holds the values printed on one label, each with a sample default. TemplateVariableResolver
' reads them by property name and falls back to the Extra dictionary for any other name.
Imports System

Namespace Data
    Public Class LabelData
        Public Property Barcode As String = "123456789012"
        Public Property ItemCode As String = "ITEM001"
        Public Property ProductName As String = "Sample Product"
        Public Property ProductNameAr As String = ""
        Public Property CompanyName As String = ""
        Public Property Price As Decimal = 1.5D
        Public Property Currency As String = "BD"
        Public Property Quantity As Decimal = 1D
        Public Property Weight As Decimal = 0D
        Public Property BatchNo As String = ""
        Public Property ProDate As Nullable(Of DateTime)
        Public Property ExpDate As Nullable(Of DateTime)
        ''' <summary>
        ''' The resolver matches these keys ignoring case, and only for names that are not
        ''' properties of this class.
        ''' </summary>
        Public Property Extra As New Dictionary(Of String, Object)()
    End Class
End Namespace
