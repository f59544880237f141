' Invokes a method named at run time from an assembly file, converting each supplied argument to
' the type of the parameter it fills. CallByText loads the type and picks the method, and creates
' an instance when isShared is False. It passes each argument through ConvertArg before invoking.
Imports System.Globalization
Imports System.Reflection

Public NotInheritable Class DynamicCaller
    Private Sub New()
    End Sub

    Public Shared Function CallByText(
    dllPath As String,
    fullTypeName As String,
    methodName As String,
    args As Object(),
    Optional isShared As Boolean = True
) As Object

        Dim asm = System.Reflection.Assembly.LoadFrom(dllPath)
        ' GetType is told to throw, so a wrong type name fails here rather than returning Nothing.
        Dim t = asm.GetType(fullTypeName, True)

        Dim flags As Reflection.BindingFlags =
        BindingFlags.Public Or BindingFlags.NonPublic Or
        (If(isShared, BindingFlags.Static, BindingFlags.Instance))

        ' Matching uses only the name and the argument count, so among overloads of equal arity
        ' the first one returned wins. args must not be Nothing, since its Length is read here.
        Dim mi = t.GetMethods(flags).
             FirstOrDefault(Function(m) m.Name = methodName AndAlso
                                         m.GetParameters().Length = args.Length)
        If mi Is Nothing Then Throw New MissingMethodException(fullTypeName, methodName)

        Dim instance As Object = Nothing
        ' Activator.CreateInstance needs a public parameterless constructor on the type.
        If Not isShared Then instance = Activator.CreateInstance(t)

        ' Convert string args to the method's parameter types
        Dim psi = mi.GetParameters()
        Dim finalArgs(args.Length - 1) As Object
        For i As Integer = 0 To args.Length - 1
            finalArgs(i) = ConvertArg(args(i), psi(i).ParameterType)
        Next

        Return mi.Invoke(instance, finalArgs)
    End Function

    ''' <summary>
    ''' Nothing passes through, and values already assignable are returned untouched. For example,
    ''' "3" for an Integer parameter becomes 3 via Convert.ChangeType, and "red" for an enum parses
    ''' case-insensitively.
    ''' </summary>
    Private Shared Function ConvertArg(v As Object, target As Type) As Object
        If v Is Nothing Then Return Nothing
        If target.IsAssignableFrom(v.GetType()) Then Return v

        ' Common conversions
        If target Is GetType(Guid) Then Return Guid.Parse(v.ToString())
        If target.IsEnum Then Return [Enum].Parse(target, v.ToString(), True)

        Return Convert.ChangeType(v, target, CultureInfo.InvariantCulture)
    End Function

End Class
