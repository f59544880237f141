Imports System.Collections
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Fills an HTML template from an object: [[ Name ]] takes the property Name (a dotted path such as
''' [[ Customer.Name ]] follows nested properties), and a block
''' &lt;!--#each Orders as o--&gt; ... &lt;!--#end each Orders--&gt; repeats once per item of the list
''' Orders, where [[ o.x ]] reads the item. Values are HTML-encoded; unknown names give "".
''' </summary>
Public NotInheritable Class HtmlTemplateEngine2
    Private Shared ReadOnly EachBlock As New Regex("<!--#each\s+([\w.]+)\s+as\s+(\w+)\s*-->([\s\S]*?)<!--#end each\s+\1\s*-->", RegexOptions.IgnoreCase)
    Private Shared ReadOnly Placeholder As New Regex("\[\[\s*([\w.]+)\s*\]\]")

    Private Sub New()
    End Sub

    Public Shared Function Render(template As String, model As Object) As String
        Return Render(template, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"", model}})
    End Function

    Private Shared Function Render(template As String, scope As Dictionary(Of String, Object)) As String
        If String.IsNullOrEmpty(template) Then Return ""
        Dim html As String = EachBlock.Replace(template,
            Function(m)
                Dim items = TryCast(Resolve(m.Groups(1).Value, scope), IEnumerable)
                If items Is Nothing OrElse TypeOf items Is String Then Return ""
                Dim sb As New Text.StringBuilder()
                For Each item As Object In items
                    Dim inner As New Dictionary(Of String, Object)(scope, StringComparer.OrdinalIgnoreCase)
                    inner(m.Groups(2).Value) = item
                    sb.Append(Render(m.Groups(3).Value, inner))
                Next
                Return sb.ToString()
            End Function)
        Return Placeholder.Replace(html, Function(m) WebUtility.HtmlEncode(Convert.ToString(Resolve(m.Groups(1).Value, scope))))
    End Function

    ''' <summary>
    ''' The first part of the path names a loop variable, else a property of the model.
    ''' </summary>
    Private Shared Function Resolve(path As String, scope As Dictionary(Of String, Object)) As Object
        Dim parts As String() = path.Split("."c)
        Dim current As Object
        Dim start As Integer = 0
        If scope.ContainsKey(parts(0)) AndAlso parts(0) <> "" Then
            current = scope(parts(0))
            start = 1
        Else
            current = scope("")
        End If
        For i As Integer = start To parts.Length - 1
            If current Is Nothing Then Return Nothing
            Dim prop = current.GetType().GetProperty(parts(i), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If prop Is Nothing Then Return Nothing
            current = prop.GetValue(current, Nothing)
        Next
        Return current
    End Function
End Class
