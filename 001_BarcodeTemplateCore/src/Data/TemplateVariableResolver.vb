' Expands {Name} and {Name:format} tokens in a template string with values from a LabelData.
' Resolve finds each token with a regex. GetValue looks the name up first as a public LabelData
' property, ignoring case, and then in Extra. FormatValue turns the result into text using the
' invariant culture. Text outside tokens, and brace text that does not fit the token pattern, is
' copied unchanged.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions

Namespace Data
    Public Class TemplateVariableResolver
        ''' <summary>
        ''' The format runs up to the first closing brace, so it cannot contain '}'. Names allow
        ''' only letters, digits and underscore, so "{Unit Price}" stays literal text.
        ''' </summary>
        Private Shared ReadOnly TokenRegex As New Regex("\{(?<name>[A-Za-z0-9_]+)(:(?<format>[^}]+))?\}", RegexOptions.Compiled)

        Public Function Resolve(expression As String, data As LabelData) As String
            If String.IsNullOrEmpty(expression) Then Return ""
            ' A null data object resolves tokens against the sample defaults instead of failing.
            If data Is Nothing Then data = New LabelData()

            Return TokenRegex.Replace(expression, Function(m)
                                                      Dim name = m.Groups("name").Value
                                                      Dim format = If(m.Groups("format").Success, m.Groups("format").Value, "")
                                                      Dim value = GetValue(name, data)
                                                      Return FormatValue(value, format)
                                                  End Function)
        End Function

        Private Function GetValue(name As String, data As LabelData) As Object
            Dim prop = GetType(LabelData).GetProperty(name, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public)
            If prop IsNot Nothing Then
                Return prop.GetValue(data, Nothing)
            End If

            If data.Extra IsNot Nothing Then
                For Each kvp In data.Extra
                    If String.Equals(kvp.Key, name, StringComparison.OrdinalIgnoreCase) Then Return kvp.Value
                Next
            End If
            ' An unknown name resolves to an empty string, so a misspelled token simply vanishes
            ' from the output.
            Return ""
        End Function

        Private Function FormatValue(value As Object, format As String) As String
            ' This covers an unset Nullable DateTime property such as ExpDate, which boxes to
            ' Nothing and prints as nothing.
            If value Is Nothing Then Return ""

            If TypeOf value Is DateTime Then
                Dim d = CType(value, DateTime)
                If String.IsNullOrEmpty(format) Then Return d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Return d.ToString(format, CultureInfo.InvariantCulture)
            End If

            If TypeOf value Is IFormattable AndAlso Not String.IsNullOrEmpty(format) Then
                Return CType(value, IFormattable).ToString(format, CultureInfo.InvariantCulture)
            End If

            ' Example: Price 1.5 with no format gives "1.500". With {Price:0.00} the IFormattable
            ' branch above gives "1.50" instead.
            If TypeOf value Is Decimal Then
                Return CType(value, Decimal).ToString("0.000", CultureInfo.InvariantCulture)
            End If

            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
